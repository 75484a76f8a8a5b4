// Part of the stand-in for a DockPanelSuite theme (DockPanelSuite 3.1.1 holds no public one): the strips along the
// panel's edges that hold the tabs of auto-hidden windows. Showing a window on hover/click is the library's.
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using WeifenLuo.WinFormsUI.Docking;

namespace DockPanelPlainTheme
{
    internal sealed class PlainAutoHideStrip : AutoHideStripBase
    {
        private const int TabPad = 8;
        private const int TabGap = 2;
        private const int PaneGap = 10;

        private static readonly DockState[] States =
            { DockState.DockLeftAutoHide, DockState.DockRightAutoHide, DockState.DockTopAutoHide, DockState.DockBottomAutoHide };

        public PlainAutoHideStrip(DockPanel panel) : base(panel)
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint |
                     ControlStyles.OptimizedDoubleBuffer, true);
            BackColor = SystemColors.ControlLight;
        }

        protected override int MeasureHeight() => Font.Height + 8;

        private static bool IsVertical(DockState state) =>
            state == DockState.DockLeftAutoHide || state == DockState.DockRightAutoHide;

        /// <summary>Every tab with its rectangle and side, panes one after another along each strip.</summary>
        private IEnumerable<KeyValuePair<Tab, Rectangle>> TabRects()
        {
            foreach (DockState state in States)
            {
                Rectangle strip = GetTabStripRectangle(state);
                if (strip.IsEmpty) continue;
                bool vertical = IsVertical(state);
                int pos = (vertical ? strip.Top : strip.Left) + TabGap;
                PaneCollection panes = GetPanes(state);
                for (int p = 0; p < panes.Count; p++)
                {
                    TabCollection tabs = panes[p].AutoHideTabs;
                    for (int t = 0; t < tabs.Count; t++)
                    {
                        string text = tabs[t].Content.DockHandler.TabText ?? string.Empty;
                        int len = TextRenderer.MeasureText(text, Font).Width + 2 * TabPad;
                        Rectangle r = vertical
                            ? new Rectangle(strip.Left + 1, pos, strip.Width - 2, len)
                            : new Rectangle(pos, strip.Top + 1, len, strip.Height - 2);
                        yield return new KeyValuePair<Tab, Rectangle>(tabs[t], r);
                        pos += len + TabGap;
                    }
                    pos += PaneGap;
                }
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            g.Clear(BackColor);
            foreach (KeyValuePair<Tab, Rectangle> pair in TabRects())
            {
                Rectangle r = pair.Value;
                g.FillRectangle(SystemBrushes.Control, r);
                g.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1);
                string text = pair.Key.Content.DockHandler.TabText ?? string.Empty;
                bool vertical = r.Height > r.Width && IsVertical(pair.Key.Content.DockHandler.DockState);
                if (!vertical)
                {
                    TextRenderer.DrawText(g, text, Font, r, SystemColors.ControlText,
                        TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.SingleLine |
                        TextFormatFlags.NoPrefix);
                    continue;
                }
                // vertical tab: draw the text turned a quarter clockwise
                var state = g.Save();
                g.TranslateTransform(r.Right, r.Top);
                g.RotateTransform(90);
                using (var format = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center })
                    g.DrawString(text, Font, SystemBrushes.ControlText, new RectangleF(0, 0, r.Height, r.Width), format);
                g.Restore(state);
            }
        }

        protected override IDockContent HitTest(Point point)
        {
            foreach (KeyValuePair<Tab, Rectangle> pair in TabRects())
                if (pair.Value.Contains(point)) return pair.Key.Content;
            return null;
        }

        protected override Rectangle GetTabBounds(Tab tab)
        {
            foreach (KeyValuePair<Tab, Rectangle> pair in TabRects())
                if (pair.Key == tab) return pair.Value;
            return Rectangle.Empty;
        }

        protected override void OnRefreshChanges()
        {
            base.OnRefreshChanges();
            Invalidate();
        }

        // The strip spans the whole panel and the library trims it to its edges with a Region. Mono's X11 windows
        // ignore a child's Region for what lies below, so keep the strip behind the dock windows (nothing else
        // overlaps the edges, so this changes nothing where the Region works).
        protected override void OnLayout(LayoutEventArgs levent)
        {
            base.OnLayout(levent);
            KeepAtBack();
        }

        private Control _parent;

        protected override void OnParentChanged(System.EventArgs e)
        {
            base.OnParentChanged(e);
            if (_parent != null) _parent.ControlAdded -= Parent_ControlAdded;
            _parent = Parent;
            if (_parent != null) _parent.ControlAdded += Parent_ControlAdded;
            KeepAtBack();
        }

        private void Parent_ControlAdded(object sender, ControlEventArgs e) => KeepAtBack();

        private void KeepAtBack()
        {
            if (Parent != null && Parent.Controls.GetChildIndex(this) != Parent.Controls.Count - 1) SendToBack();
        }
    }
}
