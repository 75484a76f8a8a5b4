// Stand-in for WPF's System.Windows.Media.Imaging.BitmapDecoder (PresentationCore), because Mono has no PresentationCore.
// Only what UC_Image_GifAnimation calls: Create(stream, options, cacheOption) and Frames.Count. System.Drawing reads
// the image and counts its frames; the stream is left at the position it had, for the caller to read it again.
using System.Collections.ObjectModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;

namespace System.Windows.Media.Imaging
{
    public enum BitmapCreateOptions
    {
        PreservePixelFormat = 1,
    }

    public enum BitmapCacheOption
    {
        Default = 0,
    }

    /// <summary>One frame of a decoded image.</summary>
    public sealed class BitmapFrame
    {
        internal BitmapFrame() { }
    }

    public sealed class BitmapDecoder
    {
        private BitmapDecoder(int frameCount)
        {
            Frames = new ReadOnlyCollection<BitmapFrame>(Enumerable.Range(0, frameCount).Select(i => new BitmapFrame()).ToList());
        }

        public ReadOnlyCollection<BitmapFrame> Frames { get; }

        public static BitmapDecoder Create(Stream bitmapStream, BitmapCreateOptions createOptions, BitmapCacheOption cacheOption)
        {
            if (bitmapStream == null) throw new ArgumentNullException(nameof(bitmapStream));
            long position = bitmapStream.Position;
            try
            {
                using (var image = Image.FromStream(bitmapStream, false, true))
                    return new BitmapDecoder(image.GetFrameCount(new FrameDimension(image.FrameDimensionsList[0])));
            }
            finally
            {
                bitmapStream.Position = position;
            }
        }
    }
}
