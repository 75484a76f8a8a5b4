// Stand-in for WPF's System.Windows.Media.ExceptionEventArgs (PresentationCore), because Mono has no PresentationCore.
using System;

namespace System.Windows.Media
{
    /// <summary>The error of a MediaPlayer.MediaFailed event.</summary>
    public sealed class ExceptionEventArgs : EventArgs
    {
        internal ExceptionEventArgs(Exception errorException)
        {
            ErrorException = errorException ?? throw new ArgumentNullException(nameof(errorException));
        }

        public Exception ErrorException { get; }
    }
}
