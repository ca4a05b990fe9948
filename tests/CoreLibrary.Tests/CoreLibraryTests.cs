/*
 * Tests the core library's logging, per-thread properties, the thread and task wrappers that carry
 * those properties, a producer-consumer queue, a binary serialization round trip, calling-assembly
 * lookup and log file pruning. Loggers write through appenders registered on the process-wide
 * LoggerFactory, so each test that adds an appender or message box takes it off again in finally.
 * CaptureTrace adds a TextWriterTraceListener to Trace.Listeners for the length of one action, so
 * whatever a trace appender writes can be searched as text. Properties set with ThreadProperty on
 * the creating thread reach ThreadPassingProperties and TaskPassingProperties for the names passed
 * to them, including changes made after the thread has started.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;

using CoreLibrary.Interfaces.Alerts;
using CoreLibrary.Interfaces.Logging;
using CoreLibrary.Logging;
using CoreLibrary.Serialization;
using CoreLibrary.Threads;
using CoreLibrary.Threads.Utility;
using CoreLibrary.Utility;
using Xunit;

// The logger factory and the property store are process-wide.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace CoreLibrary.Tests
{
  public class CoreLibraryTests
  {
    /// <summary>
    /// IMessageBox that records each call as "caption:text" in call order, so a test can compare
    /// what would have been shown.
    /// </summary>
    private class RecordingMessageBox : IMessageBox
    {
      public readonly List<string> Shown = new List<string>();

      public void Show(string text, string caption)
      {
        Shown.Add(caption + ":" + text);
      }
    }

    /// <summary>
    /// Runs action with one extra trace listener and returns everything written to Trace meanwhile.
    /// Flush runs before the listener is taken off so buffered text reaches the writer, and removal
    /// sits in finally so a failing action does not leave it in the shared listener list.
    /// </summary>
    private static string CaptureTrace(Action action)
    {
      StringWriter writer = new StringWriter();
      TextWriterTraceListener listener = new TextWriterTraceListener(writer);
      Trace.Listeners.Add(listener);
      try
      {
        action();
        Trace.Flush();
      }
      finally
      {
        Trace.Listeners.Remove(listener);
      }
      return writer.ToString();
    }

    [Fact]
    public void ThreadLoggerWritesToItsAppendersAndFatalAlsoToGlobalOnes()
    {
      // AddAppender returns the appender it registered, kept here so finally can remove exactly
      // that one.
      IAppender appender = LoggerFactory.Instance.AddAppender(TraceAppender.CreateAppender());
      try
      {
        ILogger logger = LoggerFactory.Instance.GetLogger();
        // GetLogger with no argument must give the same logger as asking for the current thread by
        // name.
        Assert.Same(logger, LoggerFactory.Instance.GetLogger(Thread.CurrentThread));
        int logged = 0;
        // The Logged handler counts how many times the event fires: once for Info, twice for
        // Fatal.
        logger.Logged += (sender, e) => logged++;

        string output = CaptureTrace(() => logger.Info("thread info"));
        Assert.Contains(" INFO: thread info", output);
        Assert.Equal(1, logged);

        output = CaptureTrace(() => logger.Fatal("thread fatal"));
        // The fatal message appears on two lines and Logged rises from 1 to 3, because Fatal is
        // written by the thread logger and again through the global loggers.
        Assert.Equal(2, output.Split('\n').Count(line => line.Contains("thread fatal")));
        Assert.Equal(3, logged);

        // The global logger writes through the same trace appender, so its warning shows up with
        // the WARN level text.
        output = CaptureTrace(() => LoggerFactory.Instance.GetGlobalLogger().Warn("global warn"));
        Assert.Contains(" WARN: global warn", output);
      }
      finally
      {
        LoggerFactory.Instance.RemoveAppender(appender);
      }
      // Once removed, the appender is no longer listed by GetAppenders.
      Assert.DoesNotContain(appender, LoggerFactory.Instance.GetAppenders());
    }

    [Fact]
    public void RemoveAppenderKeepsTheOtherAppendersOfTheThread()
    {
      IAppender removed = LoggerFactory.Instance.AddAppender(TraceAppender.CreateAppender());
      IAppender kept = LoggerFactory.Instance.AddAppender(TraceAppender.CreateAppender());
      // Removing one of two trace appenders must leave the other registered; kept is removed in
      // finally.
      LoggerFactory.Instance.RemoveAppender(removed);
      try
      {
        Assert.DoesNotContain(removed, LoggerFactory.Instance.GetAppenders());
        Assert.Contains(kept, LoggerFactory.Instance.GetAppenders());
      }
      finally
      {
        LoggerFactory.Instance.RemoveAppender(kept);
      }
    }

    [Fact]
    public void ConsoleAppenderWritesTheMessage()
    {
      TextWriter previous = Console.Out;
      StringWriter writer = new StringWriter();
      IAppender appender = LoggerFactory.Instance.AddAppender(ConsoleAppender.CreateAppender());
      try
      {
        // Console.Out is swapped only around the logging call and restored in finally; the
        // expected output is the bare message plus a newline, with no level prefix.
        Console.SetOut(writer);
        LoggerFactory.Instance.GetLogger().Error("console error");
      }
      finally
      {
        Console.SetOut(previous);
        LoggerFactory.Instance.RemoveAppender(appender);
      }
      Assert.Equal("console error" + Environment.NewLine, writer.ToString());
    }

    [Fact]
    public void WarningsWithTitleGoToTheHandedInMessageBox()
    {
      RecordingMessageBox messageBox = new RecordingMessageBox();
      LoggerFactory.Instance.MessageBox = messageBox;
      // The timeout is set non-zero only for this test and reset to 0 in finally together with the
      // box, since the factory is shared by all tests.
      LoggerFactory.Instance.MessageBoxTimeout = 5;
      try
      {
        ILogger logger = LoggerFactory.Instance.GetLogger();
        logger.Warn("disk almost full", "Disk");
        // Error with a null title is expected to use "Error" as the caption, as the recorded
        // "Error:write failed" shows.
        logger.Error("write failed", null);
      }
      finally
      {
        LoggerFactory.Instance.MessageBoxTimeout = 0;
        LoggerFactory.Instance.MessageBox = null;
      }
      Assert.Equal(new[] { "Disk:disk almost full", "Error:write failed" }, messageBox.Shown);
    }

    [Fact]
    public void ThreadPropertiesArePerThreadAndGlobalOnesAreShared()
    {
      // The indexer sets a value for the current thread only, while SetGlobalThreadProperty stores
      // one that every thread sees.
      ThreadProperty.Instance["color"] = "red";
      ThreadProperty.Instance.SetGlobalThreadProperty("shared", 42);
      object otherColor = "unset";
      int otherShared = 0;
      Thread other = new Thread(() =>
      {
        otherColor = ThreadProperty.Instance["color"];
        otherShared = ThreadProperty.Instance.GetGlobalThreadProperty<int>("shared");
      });
      other.Start();
      other.Join();

      Assert.Equal("red", ThreadProperty.Instance.GetThreadProperty<string>("color"));
      // The plain Thread sees null for color because nothing passed it along, yet the global 42 is
      // visible to it.
      Assert.Null(otherColor);
      Assert.Equal(42, otherShared);
      // An unknown global name gives the type's default, 0 for int.
      Assert.Equal(0, ThreadProperty.Instance.GetGlobalThreadProperty<int>("unset"));
    }

    [Fact]
    public void ThreadsAndTasksSeeThePassedProperties()
    {
      ThreadProperty.Instance["user"] = "alice";
      object seenByThread = null, seenByTask = null;

      ManualResetEvent read = new ManualResetEvent(false), changed = new ManualResetEvent(false);
      object seenAfterChange = null;
      // The trailing "user" names the property handed on to the new thread.
      ThreadPassingProperties thread = new ThreadPassingProperties("worker", () =>
      {
        seenByThread = ThreadProperty.Instance["user"];
        read.Set();
        changed.WaitOne();
        seenAfterChange = ThreadProperty.Instance["user"];
      }, "user");
      Assert.True(thread.Start());
      // The worker sets read after its first look and then waits on changed, so the change on this
      // thread falls strictly between the worker's two reads.
      read.WaitOne();
      // A change on the creating thread reaches the running thread that still holds the passed value.
      ThreadProperty.Instance["user"] = "bob";
      changed.Set();
      thread.Join();

      // The test only waits on this task and never starts it, so the true argument is expected to
      // start it; it reads after the change and sees bob.
      TaskPassingProperties task = new TaskPassingProperties("job", () => seenByTask = ThreadProperty.Instance["user"], true, "user");
      task.Wait();

      Assert.Equal("alice", seenByThread);
      Assert.Equal("bob", seenAfterChange);
      Assert.Equal("bob", seenByTask);
    }

    [Fact]
    public void SettingAPassedPropertyToTheValueItHoldsReturns()
    {
      ThreadProperty.Instance["team"] = "red";
      ManualResetEvent done = new ManualResetEvent(false);
      object seen = null;
      // Setting team to the value it already holds must leave the passed value alone; the worker
      // still reads red.
      ThreadPassingProperties thread = new ThreadPassingProperties("again", () => { done.WaitOne(); seen = ThreadProperty.Instance["team"]; }, "team");
      Assert.True(thread.Start());
      ThreadProperty.Instance["team"] = "red";
      done.Set();
      thread.Join();
      Assert.Equal("red", seen);
    }

    [Fact]
    public void FinishedCreatorsLeaveTheCreatedList()
    {
      ThreadProperty.Instance["shift"] = "day";
      // Created with true and joined without a Start call, so true starts it; once finished it
      // must no longer be in CreatedCreatorsPassingProperties.
      ThreadPassingProperties finishedThread = new ThreadPassingProperties("done", () => { }, true, "shift");
      finishedThread.Join();
      TaskPassingProperties finishedTask = new TaskPassingProperties("done", () => { }, true, "shift");
      finishedTask.Wait();
      ManualResetEvent changed = new ManualResetEvent(false);
      object seen = null;
      ThreadPassingProperties running = new ThreadPassingProperties("running", () => { changed.WaitOne(); seen = ThreadProperty.Instance["shift"]; }, true, "shift");
      // The checks come after a new creator is built, so by then both finished ones must have left
      // the list.
      Assert.DoesNotContain(finishedThread, BaseCreatorPassingProperties.CreatedCreatorsPassingProperties);
      Assert.DoesNotContain(finishedTask, BaseCreatorPassingProperties.CreatedCreatorsPassingProperties);
      // The running thread still receives the later change, so it reads night.
      ThreadProperty.Instance["shift"] = "night";
      changed.Set();
      running.Join();
      Assert.Equal("night", seen);
    }

    [Fact]
    public void ProducerConsumerHandsEveryProducedItemToTheConsumer()
    {
      List<string> consumed = new List<string>();
      // The handler gets a message and the value; only the value is recorded.
      ProducerConsumer<string> queue = new ProducerConsumer<string>((message, value) => consumed.Add(value));
      Thread consumer = new Thread(() => queue.Consume());
      consumer.Start();

      queue.Produce("first");
      queue.Produce("second");
      // Finished is set before a last null is produced; that null wakes the waiting consumer and
      // must not reach the handler, so only first and second are recorded.
      queue.Finished = true;
      queue.Produce(null);

      // A 10-second Join keeps a consumer that never returns from hanging the test run.
      Assert.True(consumer.Join(10000));
      Assert.Equal(new[] { "first", "second" }, consumed);
    }

    [Fact]
    public void ProducerConsumerReturnsWhenFinishedWithAnEmptyQueue()
    {
      List<string> consumed = new List<string>();
      ProducerConsumer<string> idle = new ProducerConsumer<string>((message, value) => { });
      // Background threads, so a consumer that never returns cannot keep the process alive.
      Thread idleConsumer = new Thread(() => idle.Consume()) { IsBackground = true };
      idleConsumer.Start();
      // The sleep lets the consumer wait on the empty queue before Finished is set, so this checks
      // that setting Finished alone releases it.
      Thread.Sleep(200);
      idle.Finished = true;
      Assert.True(idleConsumer.Join(10000));

      // consumed is locked because the handler runs on the consumer thread while the test polls
      // the list.
      ProducerConsumer<string> drained = new ProducerConsumer<string>((message, value) => { lock (consumed) consumed.Add(value); });
      Thread drainedConsumer = new Thread(() => drained.Consume()) { IsBackground = true };
      drainedConsumer.Start();
      drained.Produce("only");
      // Polls up to 100 times at 50 ms until the item is consumed, then waits 200 ms more so the
      // consumer is back waiting on an empty queue when Finished is set.
      for (int wait = 0; wait < 100 && consumed.Count == 0; wait++)
        Thread.Sleep(50);
      Thread.Sleep(200);
      drained.Finished = true;
      Assert.True(drainedConsumer.Join(10000));
      Assert.Equal(new[] { "only" }, consumed);
    }

    [Fact]
    public void SerializerAndDeserializerRoundTrip()
    {
      Dictionary<string, int> original = new Dictionary<string, int> { { "a", 1 }, { "b", 2 } };

      // The per-type singletons turn the dictionary into bytes and back; the copy must compare
      // equal entry by entry.
      byte[] bytes = Serializer<Dictionary<string, int>>.Instance.Serialize(original);
      Dictionary<string, int> copy = Deserializer<Dictionary<string, int>>.Instance.Deserialize(bytes);

      Assert.Equal(original, copy);
    }

    [Fact]
    public void CallingAssemblyIsTheFirstOutsideTheLibrary()
    {
      // The lookup walks the stack to the first frame outside the library, here this test
      // assembly.
      Assert.Same(typeof(CoreLibraryTests).Assembly, CallingAssemblyHelper.Instance.CallingAssemblyByStackTrace());
    }

    [Fact]
    public void LogFileMaintenanceKeepsTheNewestFiles()
    {
      string directory = Path.Combine(Path.GetTempPath(), "CoreLibraryTests-" + Guid.NewGuid().ToString("N"));
      Directory.CreateDirectory(directory);
      try
      {
        // Twelve log files, one per day; {0:00} zero-pads the day so the names sort in day order.
        for (int day = 1; day <= 12; day++)
          AppUtilities.LogFileMaintenance.CreateLogFile(Path.Combine(directory, string.Format("app-2024-01-{0:00}.log", day)));

        // With no first argument, pruning leaves ten files: the two earliest names are gone, so
        // the third day's file sorts first.
        AppUtilities.LogFileMaintenance.DeleteOldFiles(null, directory, "*.log");

        string[] left = Directory.GetFiles(directory).Select(Path.GetFileName).OrderBy(name => name).ToArray();
        Assert.Equal(10, left.Length);
        Assert.Equal("app-2024-01-03.log", left[0]);
      }
      finally
      {
        Directory.Delete(directory, true);
      }
    }
  }
}
