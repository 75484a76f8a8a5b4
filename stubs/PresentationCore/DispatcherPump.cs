// Part of the PresentationCore stand-in (Mono has no PresentationCore): runs WPF's dispatcher inside the Windows Forms
// message loop. On Windows both share the Win32 loop; under Mono nothing runs the dispatcher there, so a DispatcherTimer
// never ticks. A Windows Forms timer on the thread that creates the first MediaPlayer pushes a DispatcherFrame every
// 10 ms, which a Background-priority operation ends once the queued work before it has run.
using System.Windows.Threading;

namespace System.Windows.Media
{
    internal static class DispatcherPump
    {
        [ThreadStatic] private static Forms.Timer _timer;
        [ThreadStatic] private static bool _pumping;

        /// <summary>Starts the pump on the calling thread, once.</summary>
        internal static void Start()
        {
            if (_timer != null) return;
            _timer = new Forms.Timer { Interval = 10 };
            _timer.Tick += (sender, e) => Pump();
            _timer.Start();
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
