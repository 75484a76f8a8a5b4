// Stand-in for WPF's System.Windows.Duration (PresentationCore), because Mono has no PresentationCore.
using System;

namespace System.Windows
{
    /// <summary>A length of time, or Automatic (not known yet) / Forever.</summary>
    public struct Duration
    {
        private enum Kind { Automatic, TimeSpan, Forever }

        private readonly Kind _kind;
        private readonly TimeSpan _timeSpan;

        public Duration(TimeSpan timeSpan)
        {
            if (timeSpan < TimeSpan.Zero)
                throw new ArgumentException("A Duration cannot be negative.", nameof(timeSpan));
            _kind = Kind.TimeSpan;
            _timeSpan = timeSpan;
        }

        private Duration(Kind kind)
        {
            _kind = kind;
            _timeSpan = TimeSpan.Zero;
        }

        public static Duration Automatic => new Duration(Kind.Automatic);

        public static Duration Forever => new Duration(Kind.Forever);

        public bool HasTimeSpan => _kind == Kind.TimeSpan;

        /// <summary>The length; throws while there is none (Automatic or Forever), as WPF does.</summary>
        public TimeSpan TimeSpan
        {
            get
            {
                if (!HasTimeSpan)
                    throw new InvalidOperationException("This Duration (" + this + ") has no TimeSpan.");
                return _timeSpan;
            }
        }

        public override string ToString() => _kind == Kind.TimeSpan ? _timeSpan.ToString() : _kind.ToString();
    }
}
