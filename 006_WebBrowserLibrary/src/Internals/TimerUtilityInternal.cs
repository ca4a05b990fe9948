/*
 * Wraps a Windows Forms timer that starts as soon as it is constructed and runs a callback when it
 * ticks. By default the first tick unhooks the handler and disables the timer, so the callback
 * runs once. The generic variant hands a stored value to a typed callback after the base tick
 * logic.
 */
using System;
using System.Windows.Forms;
using WebBrowserLibrary.Interfaces;

namespace WebBrowserLibrary.Internals;

internal class TimerUtilityInternal : ITimerUtility
{
    private readonly Action _action;
    private readonly bool _disableTimerAutomatically;

    public TimerUtilityInternal(int seconds, Action action, bool disableTimerAutomatically = true)
    {
        _disableTimerAutomatically = disableTimerAutomatically;
        // Interval is in milliseconds, so seconds = 3 gives 3000.
        Timer = new Timer { Interval = seconds * 1000 };
        Timer.Tick += TimerOnTick;
        Timer.Enabled = true;
        _action = action;
    }

    public Timer Timer { get; set; }

    protected virtual void TimerOnTick(object? sender, EventArgs e)
    {
        if (_disableTimerAutomatically)
        {
            var timer = (Timer?)sender;

            if (timer != null)
            {
                timer.Tick -= TimerOnTick;
                timer.Enabled = false;
            }
        }

        _action?.Invoke();
    }
}

internal class TimerUtilityInternal<T>(int seconds, Action<T>? actionT, T value, bool disableTimerAutomatically = true) : TimerUtilityInternal(seconds, null, disableTimerAutomatically), ITimerUtility<T>
{
    private readonly Action<T>? _actionT = actionT;
    private readonly T _value = value;

    protected override void TimerOnTick(object? sender, EventArgs e)
    {
        // The base disables the timer first if requested, and its own action is null here, so only
        // the typed callback runs.
        base.TimerOnTick(sender, e);

        _actionT?.Invoke(_value);
    }
}
