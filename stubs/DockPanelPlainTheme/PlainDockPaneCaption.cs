// Part of the stand-in for a DockPanelSuite theme (DockPanelSuite 3.1.1 holds no public one): the caption bar of a
// tool-window pane with its title, auto-hide (pin) and close buttons. Dragging and double-click are the library's.
using System.Drawing;
using System.Windows.Forms;
using WeifenLuo.WinFormsUI.Docking;

namespace DockPanelPlainTheme
{
    internal sealed class PlainDockPaneCaption : DockPaneCaptionBase
    {
        private const int ButtonSize = 14;
        private Rectangle _pressed = Rectangle.Empty;

        public PlainDockPaneCaption(DockPane pane) : base(pane)
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint |
                     ControlStyles.OptimizedDoubleBuffer, true);
        }

        protected override int MeasureHeight() => Font.Height + 6;

        private Rectangle CloseRect => new Rectangle(Width - ButtonSize - 3, (Height - ButtonSize) / 2, ButtonSize, ButtonSize);

        private Rectangle PinRect => new Rectangle(Width - 2 * ButtonSize - 6, (Height - ButtonSize) / 2, ButtonSize, ButtonSize);

        private bool ShowClose => DockPane.ActiveContent != null && DockPane.ActiveContent.DockHandler.CloseButtonVisible;

        /// <summary>The pin shows where the pane may switch between docked and auto-hidden.</summary>
        private bool ShowPin
        {
            get
            {
                DockState state = DockPane.DockState;
                if (state == DockState.Float || state == DockState.Document || state == DockState.Hidden ||
                    state == DockState.Unknown)
                    return false;
                return DockPane.IsDockStateValid(DockHelper.ToggleAutoHideState(state));
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            bool active = DockPane.IsActivated;
            g.Clear(active ? SystemColors.ActiveCaption : SystemColors.InactiveCaption);
            Color fore = active ? SystemColors.ActiveCaptionText : SystemColors.InactiveCaptionText;
            int right = ShowPin ? PinRect.Left : ShowClose ? CloseRect.Left : Width;
            var textRect = new Rectangle(4, 0, right - 6, Height);
            TextRenderer.DrawText(g, DockPane.CaptionText ?? string.Empty, Font, textRect, fore,
                TextFormatFlags.Left | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis |
                TextFormatFlags.SingleLine | TextFormatFlags.NoPrefix);
            if (ShowClose) PlainGlyphs.DrawClose(g, CloseRect, DockPane.ActiveContent.DockHandler.CloseButton, fore);
            if (ShowPin) PlainGlyphs.DrawPin(g, PinRect, DockHelper.IsDockStateAutoHide(DockPane.DockState), fore);
        }

        protected override void OnRefreshChanges()
        {
            base.OnRefreshChanges();
            Invalidate();
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left)
            {
                if (ShowClose && CloseRect.Contains(e.Location)) { _pressed = CloseRect; return; }
                if (ShowPin && PinRect.Contains(e.Location)) { _pressed = PinRect; return; }
            }
            base.OnMouseDown(e);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            if (_pressed.IsEmpty)
            {
                base.OnMouseUp(e);
                return;
            }
            Rectangle pressed = _pressed;
            _pressed = Rectangle.Empty;
            if (!pressed.Contains(e.Location)) return;
            if (pressed == CloseRect && ShowClose)
            {
                if (DockPane.ActiveContent.DockHandler.CloseButton) DockPane.CloseActiveContent();
            }
            else if (pressed == PinRect && ShowPin)
            {
                DockPane.SetDockState(DockHelper.ToggleAutoHideState(DockPane.DockState));
            }
        }
    }
}
