// Part of the stand-in for a DockPanelSuite theme (DockPanelSuite 3.1.1 holds no public one): the small button glyphs.
using System.Drawing;

namespace DockPanelPlainTheme
{
    internal static class PlainGlyphs
    {
        /// <summary>A cross (close button).</summary>
        public static void DrawClose(Graphics g, Rectangle r, bool enabled, Color? color = null)
        {
            using (var pen = new Pen(enabled ? color ?? SystemColors.ControlText : SystemColors.GrayText, 2))
            {
                g.DrawLine(pen, r.Left + 3, r.Top + 3, r.Right - 4, r.Bottom - 4);
                g.DrawLine(pen, r.Right - 4, r.Top + 3, r.Left + 3, r.Bottom - 4);
            }
        }

        /// <summary>A pin (auto-hide button): upright when docked, lying when auto-hidden.</summary>
        public static void DrawPin(Graphics g, Rectangle r, bool autoHidden, Color color)
        {
            using (var pen = new Pen(color, 1))
            {
                if (autoHidden)
                {
                    int cy = r.Top + r.Height / 2;
                    g.DrawRectangle(pen, r.Left + 6, cy - 3, r.Width - 9, 6);
                    g.DrawLine(pen, r.Left + 6, cy - 5, r.Left + 6, cy + 5);
                    g.DrawLine(pen, r.Left + 1, cy, r.Left + 6, cy);
                }
                else
                {
                    int cx = r.Left + r.Width / 2;
                    g.DrawRectangle(pen, cx - 3, r.Top + 2, 6, r.Height - 9);
                    g.DrawLine(pen, cx - 5, r.Bottom - 7, cx + 5, r.Bottom - 7);
                    g.DrawLine(pen, cx, r.Bottom - 7, cx, r.Bottom - 1);
                }
            }
        }
    }
}
