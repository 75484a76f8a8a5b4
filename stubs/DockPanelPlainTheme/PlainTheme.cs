// Stand-in for a DockPanelSuite theme (the ThemeVS20xx packages), because DockPanelSuite 3.1.1 holds no public theme,
// refuses to show a DockContent without one, and no theme package is served here. Plain drawing with system colours.
using System.Windows.Forms;
using WeifenLuo.WinFormsUI.Docking;

namespace DockPanelPlainTheme
{
    /// <summary>A plain theme: fills every factory DockPanelSuite 3.1.1 leaves empty. Set it before showing content:
    /// <c>dockPanel.Theme = new PlainTheme();</c></summary>
    public class PlainTheme : ThemeBase
    {
        public PlainTheme()
        {
            // DockPaneFactory and FloatWindowFactory have defaults in the library; the rest must come from the theme.
            Extender.DockPaneCaptionFactory = new Factory();
            Extender.DockPaneStripFactory = new Factory();
            Extender.AutoHideStripFactory = new Factory();
            Extender.AutoHideWindowFactory = new Factory();
            Extender.DockWindowFactory = new Factory();
            Extender.WindowSplitterControlFactory = new Factory();
            Extender.DockPaneSplitterControlFactory = new Factory();
            Extender.DockIndicatorFactory = new Factory();
            Extender.DockOutlineFactory = new Factory();
            Extender.PaneIndicatorFactory = new Factory();
            Extender.PanelIndicatorFactory = new Factory();
        }

        private sealed class Factory :
            DockPanelExtender.IDockPaneCaptionFactory, DockPanelExtender.IDockPaneStripFactory,
            DockPanelExtender.IAutoHideStripFactory, DockPanelExtender.IAutoHideWindowFactory,
            DockPanelExtender.IDockWindowFactory, DockPanelExtender.IWindowSplitterControlFactory,
            DockPanelExtender.IDockPaneSplitterControlFactory, DockPanelExtender.IDockIndicatorFactory,
            DockPanelExtender.IDockOutlineFactory, DockPanelExtender.IPaneIndicatorFactory,
            DockPanelExtender.IPanelIndicatorFactory
        {
            public DockPaneCaptionBase CreateDockPaneCaption(DockPane pane) => new PlainDockPaneCaption(pane);

            public DockPaneStripBase CreateDockPaneStrip(DockPane pane) => new PlainDockPaneStrip(pane);

            public AutoHideStripBase CreateAutoHideStrip(DockPanel panel) => new PlainAutoHideStrip(panel);

            public DockPanel.AutoHideWindowControl CreateAutoHideWindow(DockPanel panel) =>
                new PlainAutoHideWindow(panel);

            public DockWindow CreateDockWindow(DockPanel dockPanel, DockState dockState) => new PlainDockWindow(dockPanel, dockState);

            public SplitterBase CreateSplitterControl(ISplitterHost host) => new PlainSplitter(host);

            public DockPane.SplitterControlBase CreateSplitterControl(DockPane pane) => new DockPane.SplitterControlBase(pane);

            public DockPanel.DockDragHandler.DockIndicator CreateDockIndicator(DockPanel.DockDragHandler dockDragHandler) =>
                new DockPanel.DockDragHandler.DockIndicator(dockDragHandler);

            public DockOutlineBase CreateDockOutline() => new PlainDockOutline();

            public DockPanel.IPaneIndicator CreatePaneIndicator(ThemeBase theme) => new PlainPaneIndicator();

            public DockPanel.IPanelIndicator CreatePanelIndicator(DockStyle style, ThemeBase theme) => new PlainPanelIndicator(style);
        }
    }
}
