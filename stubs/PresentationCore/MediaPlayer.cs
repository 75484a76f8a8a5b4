// Stand-in for WPF's System.Windows.Media.MediaPlayer (PresentationCore), because Mono has no PresentationCore.
// A silent player: it keeps the state the callers read (Source, Position moving while playing, Volume, SpeedRatio,
// IsMuted, NaturalDuration from the file's length as TagLibSharp reads it) but makes no sound.
// The first one created on a thread starts DispatcherPump there, so that WPF DispatcherTimers tick under Mono.
using System;
using System.Diagnostics;
using System.IO;
using System.Runtime.CompilerServices;

namespace System.Windows.Media
{
    /// <summary>Plays (silently) one media file at a time.</summary>
    public class MediaPlayer : Freezable
    {
        private Uri _source;
        private Duration _naturalDuration = Duration.Automatic;
        private TimeSpan _position = TimeSpan.Zero;       // position when the clock was last (re)started
        private readonly Stopwatch _clock = new Stopwatch(); // runs while playing
        private double _volume = 0.5;
        private double _speedRatio = 1.0;
        private bool _isMuted;

        public MediaPlayer()
        {
            DispatcherPump.Start();
        }

        public event EventHandler<ExceptionEventArgs> MediaFailed;

        /// <summary>The media opened last, or null before Open and after Close.</summary>
        public Uri Source => _source;

        /// <summary>The media's length once known; Automatic while nothing (readable) is open.</summary>
        public Duration NaturalDuration => _naturalDuration;

        /// <summary>Current position: moves with the speed ratio while playing, never past the end.</summary>
        public TimeSpan Position
        {
            get
            {
                if (_source == null) return TimeSpan.Zero;
                TimeSpan now = _position + TimeSpan.FromTicks((long)(_clock.Elapsed.Ticks * _speedRatio));
                if (_naturalDuration.HasTimeSpan && now > _naturalDuration.TimeSpan) now = _naturalDuration.TimeSpan;
                return now;
            }
            set
            {
                if (value < TimeSpan.Zero) value = TimeSpan.Zero;
                _position = value;
                if (_clock.IsRunning) _clock.Restart(); else _clock.Reset();
            }
        }

        /// <summary>Volume from 0 to 1 (default 0.5); values outside are clamped.</summary>
        public double Volume
        {
            get => _volume;
            set
            {
                if (double.IsNaN(value)) throw new ArgumentException("Volume cannot be NaN.", nameof(value));
                _volume = Math.Max(0.0, Math.Min(1.0, value));
            }
        }

        /// <summary>Playback speed (default 1); a change keeps the current position.</summary>
        public double SpeedRatio
        {
            get => _speedRatio;
            set
            {
                if (double.IsNaN(value)) throw new ArgumentException("SpeedRatio cannot be NaN.", nameof(value));
                TimeSpan now = Position;
                _speedRatio = Math.Max(0.0, value);
                Position = now;
            }
        }

        public bool IsMuted
        {
            get => _isMuted;
            set => _isMuted = value;
        }

        /// <summary>Opens the media (stopped, at 0). A missing file raises MediaFailed; Source is set either way.</summary>
        public void Open(Uri source)
        {
            Close();
            _source = source;
            if (source == null) return;
            string path = source.IsAbsoluteUri && source.IsFile ? source.LocalPath : source.OriginalString;
            if (!File.Exists(path))
            {
                MediaFailed?.Invoke(this, new ExceptionEventArgs(new FileNotFoundException("Media file not found.", path)));
                return;
            }
            try
            {
                _naturalDuration = ReadLength(path);
            }
            catch (Exception)
            {
                // unreadable tags/format, or TagLibSharp not beside the program: length unknown
                _naturalDuration = Duration.Automatic;
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static Duration ReadLength(string path)
        {
            using (TagLib.File file = TagLib.File.Create(path))
            {
                TimeSpan length = file.Properties != null ? file.Properties.Duration : TimeSpan.Zero;
                return length > TimeSpan.Zero ? new Duration(length) : Duration.Automatic;
            }
        }

        public void Play()
        {
            if (_source == null) return;
            _clock.Start();
        }

        public void Pause()
        {
            _position = Position;
            _clock.Reset();
        }

        public void Stop()
        {
            _position = TimeSpan.Zero;
            _clock.Reset();
        }

        /// <summary>Closes the media: Source becomes null, the length unknown.</summary>
        public void Close()
        {
            Stop();
            _source = null;
            _naturalDuration = Duration.Automatic;
        }

        protected override Freezable CreateInstanceCore() => new MediaPlayer();
    }
}
