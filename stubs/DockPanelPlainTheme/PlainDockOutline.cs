// Part of the stand-in for a DockPanelSuite theme (DockPanelSuite 3.1.1 holds no public one): the shaded rectangle
// that shows, while a window is dragged, where it will land.
using System;
using System.Drawing;
using System.Windows.Forms;
using WeifenLuo.WinFormsUI.Docking;

namespace DockPanelPlainTheme
{
    internal sealed class PlainDockOutline : DockOutlineBase
    {
        private readonly DragForm _form;

        public PlainDockOutline()
        {
            _form = new DragForm
            {
                BackColor = SystemColors.Highlight, Opacity = 0.5, StartPosition = FormStartPosition.Manual
            };
        }

        protected override void OnShow()
        {
            Rectangle r = Target();
            if (r.IsEmpty)
            {
                _form.Visible = false;
                return;
            }
            _form.Bounds = r;
            if (_form.Visible) return;
            _form.Show(false);
            _form.Bounds = r; // Mono may place a form on showing it
        }

        protected override void OnClose()
        {
            _form.Hide(); // Mono does not close a disabled form (a DragForm is one)
            _form.Close();
        }

        /// <summary>Where the dragged window would go, in screen coordinates.</summary>
        private Rectangle Target()
        {
            if (DockTo == null) return FloatWindowBounds;
            if (DockTo is DockPane pane)
                return Side(pane.RectangleToScreen(pane.ClientRectangle), Dock, 0.5);
            if (DockTo is DockPanel panel)
            {
                // full edge: the panel's whole docking area; else beside the document area
                Rectangle area = panel.RectangleToScreen(FlagFullEdge ? panel.DockArea : panel.DocumentWindowBounds);
                double portion;
                switch (Dock)
                {
                    case DockStyle.Left: portion = panel.DockLeftPortion; break;
                    case DockStyle.Right: portion = panel.DockRightPortion; break;
                    case DockStyle.Top: portion = panel.DockTopPortion; break;
                    case DockStyle.Bottom: portion = panel.DockBottomPortion; break;
                    default: portion = 1; break;
                }
                return Side(area, Dock, portion);
            }
            return Rectangle.Empty;
        }

        /// <summary>The part of <paramref name="r"/> at side <paramref name="dock"/>: a share if portion &lt;= 1, else pixels.</summary>
        private static Rectangle Side(Rectangle r, DockStyle dock, double portion)
        {
            int Size(int full) => portion > 1 ? Math.Min(full, (int)portion) : (int)(full * portion);
            switch (dock)
            {
                case DockStyle.Left: return new Rectangle(r.X, r.Y, Size(r.Width), r.Height);
                case DockStyle.Right: { int w = Size(r.Width); return new Rectangle(r.Right - w, r.Y, w, r.Height); }
                case DockStyle.Top: return new Rectangle(r.X, r.Y, r.Width, Size(r.Height));
                case DockStyle.Bottom: { int h = Size(r.Height); return new Rectangle(r.X, r.Bottom - h, r.Width, h); }
                case DockStyle.Fill: return r;
                default: return Rectangle.Empty;
            }
        }
    }
}
