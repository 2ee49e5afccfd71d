// Stand-in for ComponentOne's C1DockingTab (C1.Win.C1Command): a plain WinForms TabControl with the
// members the program calls. A middle click on a tab closes it when CanCloseTabs is set.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace C1.Win.C1Command
{
    public enum VisualStyle { Custom = 0, System = 1, Classic = 2 }
    public enum ButtonLookFlags { Text = 1, Image = 2 }
    public enum TabStyleEnum { Default = 0, Rounded = 1 }
    public enum TabSizeModeEnum { Normal = 0, Fit = 1 }

    public class TabPageEventArgs : EventArgs
    {
        public TabPageEventArgs(C1DockingTabPage page) { TabPage = page; }
        public C1DockingTabPage TabPage { get; }
    }

    public class TabPageCancelEventArgs : CancelEventArgs
    {
        public TabPageCancelEventArgs(C1DockingTabPage page) { TabPage = page; }
        public C1DockingTabPage TabPage { get; }
    }

    public class SelectedIndexChangingEventArgs : CancelEventArgs
    {
        public SelectedIndexChangingEventArgs(int newIndex) { NewIndex = newIndex; }
        public int NewIndex { get; }
    }

    public class C1DockingTabPage : TabPage
    {
        public Image Image { get; set; }
    }

    public class C1DockingTab : TabControl, ISupportInitialize
    {
        public event EventHandler<TabPageEventArgs> TabPageClosed;
        public event EventHandler<TabPageCancelEventArgs> TabPageClosing;
        public event EventHandler<SelectedIndexChangingEventArgs> SelectedIndexChanging;

        public BorderStyle BorderStyle { get; set; }
        public bool CanAutoHide { get; set; }
        public bool CanCloseTabs { get; set; }
        public bool CanMoveTabs { get; set; }
        public bool KeepClosedPages { get; set; }
        public bool SelectedTabBold { get; set; }
        public bool ShowCaption { get; set; }
        public bool ShowSingleTab { get; set; } = true;
        public bool ShowTabList { get; set; }
        public bool ShowTabs { get; set; } = true;
        public ButtonLookFlags TabLook { get; set; }
        public TabSizeModeEnum TabSizeMode { get; set; }
        public TabStyleEnum TabStyle { get; set; }
        public VisualStyle VisualStyle { get; set; }
        public VisualStyle VisualStyleBase { get; set; }

        public new C1DockingTabPage SelectedTab
        {
            get { return base.SelectedTab as C1DockingTabPage; }
            set
            {
                // Mono keeps SelectedIndex when a page is inserted before the selected one, so the index names
                // the new (hidden) page while the old one stays shown; .NET keeps the shown page selected.
                if (value != null && base.SelectedTab == value && !value.Visible)
                    foreach (TabPage p in TabPages)
                        if (p.Visible) { base.SelectedTab = p; break; }
                base.SelectedTab = value;
            }
        }

        public void BeginInit() { }
        public void EndInit() { }

        // Mono's TabPages.Remove moves focus off a closing page that holds it before it moves SelectedIndex
        // off that page, so Enter can come while SelectedIndex still names the removed (last) page.
        protected override void OnEnter(EventArgs e)
        {
            if (SelectedIndex < TabCount) base.OnEnter(e);
        }

        protected override void OnSelecting(TabControlCancelEventArgs e)
        {
            var args = new SelectedIndexChangingEventArgs(e.TabPageIndex);
            SelectedIndexChanging?.Invoke(this, args);
            e.Cancel = args.Cancel;
            base.OnSelecting(e);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (!CanCloseTabs || e.Button != MouseButtons.Middle) return;
            for (int i = 0; i < TabCount; i++)
                if (GetTabRect(i).Contains(e.Location) && TabPages[i] is C1DockingTabPage page)
                {
                    CloseTab(page);
                    return;
                }
        }

        /// <summary>Closes a page as the tab's close button does: Closing may cancel, Closed follows.</summary>
        public void CloseTab(C1DockingTabPage page)
        {
            var closing = new TabPageCancelEventArgs(page);
            TabPageClosing?.Invoke(this, closing);
            if (closing.Cancel) return;
            TabPages.Remove(page);
            TabPageClosed?.Invoke(this, new TabPageEventArgs(page));
        }
    }
}
