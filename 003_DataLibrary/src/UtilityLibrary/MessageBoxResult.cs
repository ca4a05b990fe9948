namespace DataLibrary.UtilityLibrary
{
    /// <summary>
    /// Return value from custom message boxes
    /// </summary>
    public enum MessageBoxResult : uint
    {
        /// <summary>The OK button was selected.</summary>
        Ok = 0x00000001,
        /// <summary>The Cancel button was selected.</summary>
        Cancel = 0x00000002,
        /// <summary>The Abort button was selected.</summary>
        Abort = 0x00000003,
        /// <summary>The Retry button was selected.</summary>
        Retry = 0x00000004,
        /// <summary>The Ignore button was selected.</summary>
        Ignore = 0x00000005,
        /// <summary>The Yes button was selected.</summary>
        Yes = 0x00000006,
        /// <summary>The No button was selected.</summary>
        No = 0x00000007,
        /// <summary>The Close button was selected. </summary>
        Close = 0x00000008,
        /// <summary>The Help button was selected.</summary>
        Help = 0x00000009,
        /// <summary>The Try Again button was selected.</summary>
        TryAgain = 0x0000000A,
        /// <summary>The Continue button was selected.</summary>
        Continue = 0x0000000B,
        /// <summary>The call timed out.</summary>
        Timeout = 32000,
    }
}
