namespace App.Text
{
  /// <summary>
  /// The library's own texts: property slot keys, thread-name formats, separators and messages.
  /// </summary>
  internal static class StringTable
  {
    /// <summary>Slot key of the logger (per thread and global); also the logging thread's name.</summary>
    public static string GetText02() { return "Logger"; }

    /// <summary>Name format of a thread started with passed properties: {0} thread id, {1} name.</summary>
    public static string GetText06() { return "Thread {0}: {1}"; }

    /// <summary>Joins words in TextFormatter.JoinCasedWords.</summary>
    public static string GetText07() { return " "; }

    public static string GetText08() { return string.Empty; }

    /// <summary>Word joiner of normalized keys, dropped from the end of merged words.</summary>
    public static string GetText09() { return "_"; }

    /// <summary>Name of the console appender.</summary>
    public static string GetText10() { return "ConsoleAppender"; }

    /// <summary>Slot key of the appender list (per thread and global).</summary>
    public static string GetText12() { return "Appenders"; }

    /// <summary>Message of a logged exception: {0} message, {1} exception.</summary>
    public static string GetText13() { return "{0} - {1}"; }

    /// <summary>Trace labels between logger name and message: error, warning, info, other.</summary>
    public static string GetText14() { return " ERROR: "; }
    public static string GetText15() { return " WARN: "; }
    public static string GetText16() { return " INFO: "; }
    public static string GetText17() { return ": "; }

    /// <summary>Argument name of the number of log files to keep.</summary>
    public static string GetText18() { return "MaxLogFiles"; }

    /// <summary>Message for a log file that could not be created; the path follows.</summary>
    public static string GetText19() { return "Could not create log file: "; }

    /// <summary>Name format of a task started with passed properties: {0} thread id, {1} name.</summary>
    public static string GetText36() { return "Task {0}: {1}"; }
  }
}
