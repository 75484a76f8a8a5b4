// Part of the stand-in for a DockPanelSuite theme (DockPanelSuite 3.1.1 holds no public one): the windows and
// splitters the theme must supply — the dock windows, the sliding auto-hide window, and splitters that resize them.
using System.Drawing;
using System.Windows.Forms;
using WeifenLuo.WinFormsUI.Docking;

namespace DockPanelPlainTheme
{
    /// <summary>The library's dock window as is (its constructor is not public).</summary>
    internal sealed class PlainDockWindow : DockWindow
    {
        public PlainDockWindow(DockPanel dockPanel, DockState dockState) : base(dockPanel, dockState)
        {
        }
    }

    /// <summary>The splitter of a dock window or of the auto-hide window: dragging it resizes the host.</summary>
    internal sealed class PlainSplitter : SplitterBase
    {
        private readonly ISplitterHost _host;

        public PlainSplitter(ISplitterHost host)
        {
            _host = host;
            BackColor = SystemColors.Control;
        }

        protected override int SplitterSize =>
            _host.IsDockWindow ? _host.DockPanel.Theme.Measures.SplitterSize : _host.DockPanel.Theme.Measures.AutoHideSplitterSize;

        protected override void StartDrag()
        {
            if (_host is ISplitterDragSource source && _host is Control control)
                _host.DockPanel.BeginDrag(source, control.RectangleToScreen(Bounds));
        }
    }

    /// <summary>The window an auto-hidden pane slides out in: splitter on the side facing the document, pane filling
    /// the rest (the library's base lays out neither).</summary>
    internal sealed class PlainAutoHideWindow : DockPanel.AutoHideWindowControl
    {
        public PlainAutoHideWindow(DockPanel dockPanel) : base(dockPanel)
        {
        }

        protected override void OnLayout(LayoutEventArgs levent)
        {
            switch (DockState)
            {
                case DockState.DockLeftAutoHide: m_splitter.Dock = DockStyle.Right; break;
                case DockState.DockRightAutoHide: m_splitter.Dock = DockStyle.Left; break;
                case DockState.DockTopAutoHide: m_splitter.Dock = DockStyle.Bottom; break;
                case DockState.DockBottomAutoHide: m_splitter.Dock = DockStyle.Top; break;
            }
            Rectangle shown = DisplayingRectangle;
            var hidden = new Rectangle(-shown.Width, shown.Y, shown.Width, shown.Height);
            foreach (Control c in Controls)
                if (c is DockPane pane) pane.Bounds = pane == ActivePane ? shown : hidden;
            base.OnLayout(levent);
        }
    }
}
