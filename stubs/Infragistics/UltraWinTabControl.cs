// Stand-in for the Infragistics tab control: UltraTabControl, UltraTab, UltraTabPageControl, UltraTabSharedControlsPage.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinTabControl
{
    /// <summary>
    /// Imitates the tab control on a standard WinForms TabControl. Each UltraTab pairs a caption
    /// with a page, and Tabs.AddRange rebuilds TabPages in the order of Tabs, or waits for EndInit
    /// while BeginInit is in effect. The Pages collection keeps the shared-controls panel out of
    /// the tabs. Each selection change moves that panel into the selected page, behind the page's
    /// own controls, and raises SelectedTabChanged, but not while the pages are being rebuilt.
    /// </summary>
    public delegate void SelectedTabChangedEventHandler(object sender, SelectedTabChangedEventArgs e);
    public class SelectedTabChangedEventArgs : EventArgs
    {
        internal SelectedTabChangedEventArgs(UltraTab tab) { Tab = tab; }
        public UltraTab Tab { get; private set; }
    }

    public class UltraTabPageControl : TabPage { }

    // Its controls show on every tab: it moves into the selected page, behind that page's own controls.
    public class UltraTabSharedControlsPage : Panel { }

    public class UltraTab
    {
        internal UltraTabControl Owner;
        UltraTabPageControl page;
        string text;
        public int Index { get { return Owner == null ? -1 : Owner.Tabs.IndexOf(this); } }
        public string Text { get { return text; } set { text = value; if (page != null) page.Text = value; } }
        public UltraTabPageControl TabPage { get { return page; } set { page = value; if (text != null) page.Text = text; } }
    }

    public class UltraTabsCollection
    {
        readonly List<UltraTab> list = new List<UltraTab>();
        readonly UltraTabControl owner;
        internal UltraTabsCollection(UltraTabControl owner) { this.owner = owner; }
        public int Count { get { return list.Count; } }
        public UltraTab this[int index] { get { return list[index]; } }
        public void AddRange(UltraTab[] tabs) { foreach (var t in tabs) t.Owner = owner; list.AddRange(tabs); owner.Arrange(); }
        internal int IndexOf(UltraTab tab) { return list.IndexOf(tab); }
    }

    public class UltraTabControl : TabControl, ISupportInitialize
    {
        bool initializing, arranging;
        public UltraTabControl() { Tabs = new UltraTabsCollection(this); }
        public event SelectedTabChangedEventHandler SelectedTabChanged;
        public UltraTabsCollection Tabs { get; private set; }
        public UltraTabSharedControlsPage SharedControlsPage { get; set; }
        public new UltraTab SelectedTab
        {
            get { return Find(base.SelectedTab); }
            set { base.SelectedTab = value.TabPage; }
        }

        UltraTab Find(TabPage page)
        {
            for (int i = 0; i < Tabs.Count; i++) if (Tabs[i].TabPage == page) return Tabs[i];
            return null;
        }

        // The pages in the order of Tabs.
        internal void Arrange()
        {
            if (initializing) return;
            arranging = true;
            TabPages.Clear();
            for (int i = 0; i < Tabs.Count; i++) if (Tabs[i].TabPage != null) TabPages.Add(Tabs[i].TabPage);
            arranging = false;
            ShowShared();
        }

        void ShowShared()
        {
            var page = base.SelectedTab;
            if (SharedControlsPage == null || page == null) return;
            SharedControlsPage.Bounds = page.ClientRectangle;
            page.Controls.Add(SharedControlsPage);
            SharedControlsPage.SendToBack();
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            ShowShared();
            if (arranging) return;
            var tab = Find(base.SelectedTab);
            if (tab != null) SelectedTabChanged?.Invoke(this, new SelectedTabChangedEventArgs(tab));
        }

        protected override Control.ControlCollection CreateControlsInstance() { return new Pages(this); }

        // The shared page is kept aside; only tab pages become tabs.
        class Pages : TabControl.ControlCollection
        {
            readonly UltraTabControl owner;
            public Pages(UltraTabControl owner) : base(owner) { this.owner = owner; }
            public override void Add(Control value)
            {
                var shared = value as UltraTabSharedControlsPage;
                if (shared != null) owner.SharedControlsPage = shared; else base.Add(value);
            }
        }

        public void BeginInit() { initializing = true; }
        public void EndInit() { initializing = false; Arrange(); }
    }
}
