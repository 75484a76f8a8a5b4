// Part of the stand-in for a DockPanelSuite theme (DockPanelSuite 3.1.1 holds no public one): the tab strip of a pane,
// plain drawing. Documents: tabs on top with a close button; tool windows: tabs at the bottom when a pane holds several.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using WeifenLuo.WinFormsUI.Docking;

namespace DockPanelPlainTheme
{
    internal sealed class PlainDockPaneStrip : DockPaneStripBase
    {
        private const int TextPad = 6;
        private const int ButtonSize = 14;
        private bool _closePressed;

        public PlainDockPaneStrip(DockPane pane) : base(pane)
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint |
                     ControlStyles.OptimizedDoubleBuffer, true);
        }

        private bool IsDocument => Appearance == DockPane.AppearanceStyle.Document;

        private Rectangle CloseRect =>
            IsDocument ? new Rectangle(Width - ButtonSize - 4, (Height - ButtonSize) / 2, ButtonSize, ButtonSize) : Rectangle.Empty;

        private bool ShowClose =>
            IsDocument && DockPane.ActiveContent != null && DockPane.ActiveContent.DockHandler.CloseButtonVisible;

        protected override int MeasureHeight() => Font.Height + (IsDocument ? 10 : 8);

        private static string TextOf(Tab tab) => tab.Content.DockHandler.TabText ?? string.Empty;

        /// <summary>Tab rectangles left to right, shrunk evenly when they do not fit.</summary>
        private Rectangle[] TabRects()
        {
            int n = Tabs.Count;
            var rects = new Rectangle[n];
            if (n == 0) return rects;
            int avail = Math.Max(1, Width - 4 - (IsDocument ? ButtonSize + 8 : 0));
            var widths = new int[n];
            int total = 0;
            for (int i = 0; i < n; i++)
            {
                widths[i] = TextRenderer.MeasureText(TextOf(Tabs[i]), Font).Width + 2 * TextPad;
                total += widths[i];
            }
            int x = 2;
            int y = IsDocument ? 3 : 0;
            for (int i = 0; i < n; i++)
            {
                int w = total > avail ? Math.Max(16, widths[i] * avail / total) : widths[i];
                rects[i] = new Rectangle(x, y, w, Height - 3);
                x += w;
            }
            return rects;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            g.Clear(SystemColors.Control);
            Rectangle[] rects = TabRects();
            IDockContent active = DockPane.ActiveContent;
            bool focused = DockPane.IsActivated || (IsDocument && DockPane.IsActiveDocumentPane);
            int lineY = IsDocument ? Height - 1 : 0;
            g.DrawLine(SystemPens.ControlDark, 0, lineY, Width, lineY);
            for (int i = 0; i < rects.Length; i++)
            {
                Rectangle r = rects[i];
                bool isActive = Tabs[i].Content == active;
                if (isActive)
                {
                    g.FillRectangle(focused && IsDocument ? SystemBrushes.Highlight : SystemBrushes.Window, r);
                    g.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1);
                }
                else if (i + 1 < rects.Length && Tabs[i + 1].Content != active)
                {
                    g.DrawLine(SystemPens.ControlDark, r.Right - 1, r.Top + 3, r.Right - 1, r.Bottom - 4);
                }
                Color fore = isActive && focused && IsDocument ? SystemColors.HighlightText : SystemColors.ControlText;
                TextRenderer.DrawText(g, TextOf(Tabs[i]), Font, r, fore,
                    TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis |
                    TextFormatFlags.SingleLine | TextFormatFlags.NoPrefix);
            }
            if (ShowClose)
                PlainGlyphs.DrawClose(g, CloseRect, DockPane.ActiveContent.DockHandler.CloseButton);
        }

        protected override int HitTest(Point point)
        {
            Rectangle[] rects = TabRects();
            for (int i = 0; i < rects.Length; i++)
                if (rects[i].Contains(point)) return i;
            return -1;
        }

        protected override Rectangle GetTabBounds(Tab tab)
        {
            int i = Tabs.IndexOf(tab);
            return i < 0 ? Rectangle.Empty : TabRects()[i];
        }

        /// <summary>Outline of the pane with tab <paramref name="index"/>, in screen coordinates.</summary>
        public override GraphicsPath GetOutline(int index)
        {
            var path = new GraphicsPath();
            path.AddRectangle(DockPane.RectangleToScreen(DockPane.DisplayingRectangle));
            if (index >= 0 && index < Tabs.Count) path.AddRectangle(RectangleToScreen(TabRects()[index]));
            return path;
        }

        protected override void EnsureTabVisible(IDockContent content) => Invalidate();

        protected override void OnRefreshChanges()
        {
            base.OnRefreshChanges();
            Invalidate();
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left && ShowClose && CloseRect.Contains(e.Location))
            {
                _closePressed = true;
                return;
            }
            base.OnMouseDown(e);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            if (_closePressed)
            {
                _closePressed = false;
                if (ShowClose && CloseRect.Contains(e.Location) && DockPane.ActiveContent.DockHandler.CloseButton)
                    DockPane.CloseActiveContent();
                return;
            }
            base.OnMouseUp(e);
        }
    }
}
