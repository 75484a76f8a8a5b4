// Part of the PresentationCore stand-in (Mono has no PresentationCore): runs WPF's dispatcher inside the Windows Forms
// message loop. On Windows both share the Win32 loop; under Mono nothing runs the dispatcher there, so a DispatcherTimer
// never ticks. A Windows Forms timer on the thread that creates the first MediaPlayer pushes a DispatcherFrame every
// 10 ms, which a Background-priority operation ends once the queued work before it has run.
// Mono's DispatcherTimer posts a tick at every interval even while its last tick still waits; WPF posts the next tick
// only after the last has run. So, as in WPF, a tick posted while the same timer's last tick is pending does nothing:
// otherwise a tick slower than its interval (the 1 ms artwork timer) fills the queue and the frame never ends.
using System.Collections.Generic;
using System.Reflection;
using System.Windows.Threading;

namespace System.Windows.Media
{
    internal static class DispatcherPump
    {
        [ThreadStatic] private static Forms.Timer _timer;
        [ThreadStatic] private static bool _pumping;
        private static readonly Dictionary<DispatcherTimer, DispatcherOperation> _lastTick = new Dictionary<DispatcherTimer, DispatcherOperation>();
        private static readonly FieldInfo _delegate = typeof(DispatcherOperation).GetField("delegate_method", BindingFlags.NonPublic | BindingFlags.Instance);

        /// <summary>Starts the pump on the calling thread, once.</summary>
        internal static void Start()
        {
            if (_timer != null) return;
            _timer = new Forms.Timer { Interval = 10 };
            _timer.Tick += (sender, e) => Pump();
            _timer.Start();
            // Mono's Dispatcher.Hooks getter throws NotImplementedException; its field holds the hooks.
            var hooks = (DispatcherHooks)typeof(Dispatcher).GetField("hooks", BindingFlags.NonPublic | BindingFlags.Instance)
                .GetValue(Dispatcher.CurrentDispatcher);
            hooks.OperationPosted += (sender, e) => DropTickWhilePending(e.Operation);
        }

        /// <summary>Runs on the timer's thread as it posts a tick: empties the tick while the timer's last one is pending.</summary>
        private static void DropTickWhilePending(DispatcherOperation operation)
        {
            var timer = ((Delegate)_delegate.GetValue(operation))?.Target as DispatcherTimer;
            if (timer == null) return;
            lock (_lastTick)
            {
                if (_lastTick.TryGetValue(timer, out var last) && last.Status == DispatcherOperationStatus.Pending)
                    _delegate.SetValue(operation, new Action(() => { }));
                else
                    _lastTick[timer] = operation;
            }
        }

        private static void Pump()
        {
            if (_pumping) return; // a tick's own message loop (a message box) does not push another frame
            _pumping = true;
            try
            {
                var frame = new DispatcherFrame();
                Dispatcher.CurrentDispatcher.BeginInvoke(DispatcherPriority.Background,
                    new DispatcherOperationCallback(f => { ((DispatcherFrame)f).Continue = false; return null; }), frame);
                Dispatcher.PushFrame(frame);
            }
            finally
            {
                _pumping = false;
            }
        }
    }
}
