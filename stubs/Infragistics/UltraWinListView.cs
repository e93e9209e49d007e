// Stand-in for the Infragistics UltraListView: a ListView of keyed items with a main column and sub-item columns.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinListView
{
    /// <summary>
    /// Imitates the Infragistics list view on top of a WinForms ListView. The item and column
    /// collections keep their own lists and call Sync, Appended or ItemChanged on the owner, which
    /// rebuild or patch the ListViewItems and ColumnHeaders on screen. The settings objects pass a
    /// few values on to ListView properties and only store the rest.
    /// </summary>
    public enum UltraListViewStyle { Details, List }
    public enum SelectionType { Default, None, Single, Extended }
    public enum Sorting { None, Ascending, Descending }
    public enum AutoFitColumns { None, ResizeAllColumns }
    [Flags] public enum ColumnAutoSizeMode { None = 0, Header = 1, VisibleItems = 2, AllItems = 4 }

    public delegate void ItemSelectionChangedEventHandler(object sender, ItemSelectionChangedEventArgs e);
    public delegate void ItemDoubleClickEventHandler(object sender, ItemDoubleClickEventArgs e);
    public delegate void ItemActivatedEventHandler(object sender, ItemActivatedEventArgs e);
    /// <summary>
    /// These event arguments carry no data, while the library's arguments for these events carry
    /// the items involved.
    /// </summary>
    public class ItemSelectionChangedEventArgs : EventArgs { }
    public class ItemDoubleClickEventArgs : EventArgs { }
    public class ItemActivatedEventArgs : EventArgs { }

    public class UltraListViewColumnBase
    {
        internal UltraListView Owner;
        internal ColumnHeader Header;
        internal int width = 100;
        internal bool WidthSet;
        string text;
        Sorting sorting;
        public string Key { get; set; }
        public string Text { get { return text ?? Key; } set { text = value; if (Header != null) Header.Text = Text; } }
        public int Width { get { return Header != null ? Header.Width : width; } set { width = value; WidthSet = true; if (Header != null) Header.Width = value; } }
        /// <summary>
        /// AllowSizing is only stored, so headers stay resizable whatever its value, unlike the
        /// library, where False stops the user from sizing the column.
        /// </summary>
        public DefaultableBoolean AllowSizing { get; set; }
        public DefaultableBoolean AllowSorting { get; set; }
        // One column at a time sorts the shown items; the order of Items stays as added.
        public Sorting Sorting
        {
            get { return sorting; }
            set
            {
                sorting = value;
                if (Owner == null) return;
                if (value != Sorting.None)
                    foreach (var c in Owner.AllColumns()) if (c != this) c.sorting = Sorting.None;
                Owner.Sync();
            }
        }
        internal bool Sorted { get { return sorting != Sorting.None; } }
        internal bool Ascending { get { return sorting == Sorting.Ascending; } }
        internal void ToggleSort() { Sorting = sorting == Sorting.Ascending ? Sorting.Descending : Sorting.Ascending; }
    }

    public class UltraListViewMainColumn : UltraListViewColumnBase
    {
        public Appearance ItemAppearance { get; set; }
    }

    public class UltraListViewSubItemColumn : UltraListViewColumnBase
    {
        DefaultableBoolean visible;
        public UltraListViewSubItemColumn() { }
        public UltraListViewSubItemColumn(string key) { Key = key; }
        public Type DataType { get; set; }
        public DefaultableBoolean VisibleInDetailsView { get { return visible; } set { visible = value; if (Owner != null) Owner.Sync(); } }
    }

    public class UltraListViewSubItemColumnsCollection : IEnumerable<UltraListViewSubItemColumn>
    {
        readonly List<UltraListViewSubItemColumn> list = new List<UltraListViewSubItemColumn>();
        readonly UltraListView owner;
        internal UltraListViewSubItemColumnsCollection(UltraListView owner) { this.owner = owner; }
        public int Count { get { return list.Count; } }
        public UltraListViewSubItemColumn this[int index] { get { return list[index]; } }
        public UltraListViewSubItemColumn this[string key]
        {
            get { var c = list.FirstOrDefault(x => x.Key == key); if (c == null) throw new KeyNotFoundException("Key not found: " + key); return c; }
        }
        public UltraListViewSubItemColumn Add(string key) { var c = new UltraListViewSubItemColumn(key); AddRange(new[] { c }); return c; }
        public void AddRange(UltraListViewSubItemColumn[] columns) { foreach (var c in columns) c.Owner = owner; list.AddRange(columns); owner.Sync(); }
        public void Clear() { list.Clear(); owner.Sync(); }
        public IEnumerator<UltraListViewSubItemColumn> GetEnumerator() { return list.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return list.GetEnumerator(); }
    }

    public class UltraListViewSubItem
    {
        readonly UltraListViewItem item;
        object value;
        internal UltraListViewSubItem(UltraListViewItem item) { this.item = item; }
        public object Value { get { return value; } set { this.value = value; item.Changed(); } }
    }

    public class UltraListViewSubItemsCollection
    {
        readonly Dictionary<string, UltraListViewSubItem> subItems = new Dictionary<string, UltraListViewSubItem>();
        readonly UltraListViewItem item;
        internal UltraListViewSubItemsCollection(UltraListViewItem item) { this.item = item; }
        public UltraListViewSubItem this[string key] { get { return Get(item.Owner.SubItemColumns[key].Key); } }
        public UltraListViewSubItem this[int index] { get { return Get(item.Owner.SubItemColumns[index].Key); } }
        internal UltraListViewSubItem Get(string key)
        {
            UltraListViewSubItem s;
            if (!subItems.TryGetValue(key, out s)) subItems[key] = s = new UltraListViewSubItem(item);
            return s;
        }
    }

    public class UltraListViewItem
    {
        internal UltraListView Owner;
        internal readonly ListViewItem Shown;
        object value;
        bool visible = true;
        readonly Appearance appearance = new Appearance();

        internal UltraListViewItem(UltraListView owner, string key, object value)
        {
            Owner = owner;
            Key = key;
            this.value = value;
            Shown = new ListViewItem { Tag = this };
            SubItems = new UltraListViewSubItemsCollection(this);
            appearance.Changed = () => Shown.BackColor = appearance.BackColor.IsEmpty ? Color.Empty : appearance.BackColor;
        }
        public string Key { get; private set; }
        public object Value { get { return value; } set { this.value = value; Changed(); } }
        public string Text { get { return Convert.ToString(value); } }
        public object Tag { get; set; }
        public int Index { get { return Owner == null ? -1 : Owner.Items.IndexOf(this); } }
        public bool Visible { get { return visible; } set { visible = value; if (Owner != null) Owner.Sync(); } }
        public Appearance Appearance { get { return appearance; } }
        public UltraListViewSubItemsCollection SubItems { get; private set; }
        public void Activate() { if (Owner != null) Owner.ActiveItem = this; }
        public void BringIntoView() { if (Shown.ListView != null) Shown.EnsureVisible(); }
        internal void Changed() { if (Owner != null) Owner.ItemChanged(this); }
    }

    public class UltraListViewItemsCollection : IEnumerable<UltraListViewItem>
    {
        readonly List<UltraListViewItem> list = new List<UltraListViewItem>();
        readonly UltraListView owner;
        internal UltraListViewItemsCollection(UltraListView owner) { this.owner = owner; }
        public int Count { get { return list.Count; } }
        public UltraListViewItem this[int index] { get { return list[index]; } }
        public UltraListViewItem this[string key]
        {
            get { var i = IndexOf(key); if (i < 0) throw new KeyNotFoundException("Key not found: " + key); return list[i]; }
        }
        public UltraListViewItem Add(string key) { return Add(key, null); }
        public UltraListViewItem Add(string key, object value)
        {
            var item = new UltraListViewItem(owner, key, value);
            list.Add(item);
            owner.Appended(item);
            return item;
        }
        public void Insert(int index, UltraListViewItem item) { item.Owner = owner; list.Insert(index, item); owner.Sync(); }
        public void RemoveAt(int index) { list[index].Owner = null; list.RemoveAt(index); owner.Sync(); }
        public void Clear() { foreach (var i in list) i.Owner = null; list.Clear(); owner.Sync(); }
        public int IndexOf(string key) { return key == null ? -1 : list.FindIndex(i => i.Key == key); }
        internal int IndexOf(UltraListViewItem item) { return list.IndexOf(item); }
        public IEnumerator<UltraListViewItem> GetEnumerator() { return list.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return list.GetEnumerator(); }
    }

    public class UltraListViewSelectedItemsCollection
    {
        readonly UltraListView owner;
        internal UltraListViewSelectedItemsCollection(UltraListView owner) { this.owner = owner; }
        List<UltraListViewItem> Items { get { return owner.ShownSelection().Select(l => (UltraListViewItem)l.Tag).ToList(); } }
        public int Count { get { return owner.ShownSelection().Count; } }
        public UltraListViewItem this[int index] { get { return Items[index]; } }
        public void Add(UltraListViewItem item) { item.Shown.Selected = true; }
        public void Clear() { foreach (var l in owner.ShownSelection()) l.Selected = false; }
    }

    public class UltraListViewItemSettings
    {
        readonly UltraListView owner;
        SelectionType selectionType;
        internal UltraListViewItemSettings(UltraListView owner) { this.owner = owner; }
        /// <summary>
        /// AllowEdit is only stored, so items are never edited in place here, whatever its value.
        /// </summary>
        public DefaultableBoolean AllowEdit { get; set; }
        public Image DefaultImage { get; set; }
        public bool HideSelection { get { return owner.HideSelection; } set { owner.HideSelection = value; } }
        /// <summary>
        /// SelectionType.None still lets the user select, because only Single turns MultiSelect
        /// off; in the library, None allows no selection.
        /// </summary>
        public SelectionType SelectionType { get { return selectionType; } set { selectionType = value; owner.MultiSelect = value != SelectionType.Single; } }
    }

    public class UltraListViewDetailsViewSettings
    {
        readonly UltraListView owner;
        internal UltraListViewDetailsViewSettings(UltraListView owner) { this.owner = owner; AllowColumnSorting = true; }
        public bool AllowColumnMoving { get { return owner.AllowColumnReorder; } set { owner.AllowColumnReorder = value; } }
        public bool AllowColumnSorting { get; set; }
        public AutoFitColumns AutoFitColumns { get; set; }
        /// <summary>
        /// ColumnAutoSizeMode is only stored and no column is ever auto-sized from it in this stub.
        /// </summary>
        public ColumnAutoSizeMode ColumnAutoSizeMode { get; set; }
        public bool FullRowSelect { get { return owner.FullRowSelect; } set { owner.FullRowSelect = value; } }
        public Size ImageSize { get; set; }
    }

    public class UltraListViewListViewSettings
    {
        public Size ImageSize { get; set; }
        /// <summary>
        /// MultiColumn and ImageSize are only stored and change nothing in the List layout here.
        /// </summary>
        public bool MultiColumn { get; set; }
    }

    // The ListView shows the visible items of Items, in the order of the sorting column if there is one.
    public class UltraListView : ListView, ISupportInitialize
    {
        readonly List<UltraListViewSubItemColumn> shownColumns = new List<UltraListViewSubItemColumn>();
        UltraListViewStyle view = UltraListViewStyle.Details;
        bool initializing, syncing;
        UltraListViewItem active;

        public UltraListView()
        {
            base.View = System.Windows.Forms.View.Details;
            MainColumn = new UltraListViewMainColumn { Owner = this };
            SubItemColumns = new UltraListViewSubItemColumnsCollection(this);
            Items = new UltraListViewItemsCollection(this);
            SelectedItems = new UltraListViewSelectedItemsCollection(this);
            ItemSettings = new UltraListViewItemSettings(this);
            ViewSettingsDetails = new UltraListViewDetailsViewSettings(this);
            ViewSettingsList = new UltraListViewListViewSettings();
        }

        public new event ItemSelectionChangedEventHandler ItemSelectionChanged;
        public event ItemDoubleClickEventHandler ItemDoubleClick;
        public event ItemActivatedEventHandler ItemActivated;

        public UltraListViewMainColumn MainColumn { get; private set; }
        public UltraListViewSubItemColumnsCollection SubItemColumns { get; private set; }
        public new UltraListViewItemsCollection Items { get; private set; }
        public new UltraListViewSelectedItemsCollection SelectedItems { get; private set; }
        public UltraListViewItemSettings ItemSettings { get; private set; }
        public UltraListViewDetailsViewSettings ViewSettingsDetails { get; private set; }
        public UltraListViewListViewSettings ViewSettingsList { get; private set; }
        public new UltraListViewStyle View
        {
            get { return view; }
            set { view = value; base.View = value == UltraListViewStyle.List ? System.Windows.Forms.View.List : System.Windows.Forms.View.Details; }
        }
        public UltraListViewItem ActiveItem
        {
            get { return FocusedItem == null ? null : (UltraListViewItem)FocusedItem.Tag; }
            set { if (value != null && value.Shown.ListView == this) value.Shown.Focused = true; SetActive(value); }
        }
        public UIElement UIElement
        {
            get { return new UIElement((p, t) => { var l = GetItemAt(p.X, p.Y); return t == typeof(UltraListViewItem) && l != null ? l.Tag : null; }); }
        }

        public void BeginInit() { initializing = true; }
        public void EndInit() { initializing = false; Sync(); }

        internal IEnumerable<UltraListViewColumnBase> AllColumns() { return new UltraListViewColumnBase[] { MainColumn }.Concat(SubItemColumns); }
        // Read from the items: Mono's SelectedItems stays empty until the handle exists.
        internal List<ListViewItem> ShownSelection() { return base.Items.Cast<ListViewItem>().Where(l => l.Selected).ToList(); }

        void Show(UltraListViewItem item)
        {
            var l = item.Shown;
            l.Text = item.Text;
            // A main column of no set width widens to show its items whole.
            if (MainColumn.Header != null && !MainColumn.WidthSet) MainColumn.Header.Width = Math.Max(MainColumn.Header.Width, TextRenderer.MeasureText(l.Text, Font).Width + 10);
            while (l.SubItems.Count > shownColumns.Count + 1) l.SubItems.RemoveAt(l.SubItems.Count - 1);
            while (l.SubItems.Count < shownColumns.Count + 1) l.SubItems.Add("");
            for (int i = 0; i < shownColumns.Count; i++) l.SubItems[i + 1].Text = Convert.ToString(item.SubItems.Get(shownColumns[i].Key).Value);
        }

        internal void Appended(UltraListViewItem item)
        {
            if (initializing || !item.Visible) return;
            if (AllColumns().Any(c => c.Sorted)) { Sync(); return; }
            Show(item);
            base.Items.Add(item.Shown);
        }

        internal void ItemChanged(UltraListViewItem item)
        {
            if (item.Shown.ListView != this) return;
            if (AllColumns().Any(c => c.Sorted)) Sync(); else Show(item);
        }

        // Rebuilds the shown columns and items from the columns and Items.
        internal void Sync()
        {
            if (initializing || syncing) return;
            syncing = true;
            var selected = ShownSelection().Select(l => (UltraListViewItem)l.Tag).ToList();
            BeginUpdate();
            foreach (var c in AllColumns()) if (c.Header != null) { c.width = c.Header.Width; c.Header = null; }
            base.Items.Clear();
            base.Columns.Clear();
            shownColumns.Clear();
            shownColumns.AddRange(SubItemColumns.Where(c => c.VisibleInDetailsView != DefaultableBoolean.False));
            foreach (var c in new UltraListViewColumnBase[] { MainColumn }.Concat(shownColumns))
                c.Header = base.Columns.Add(c.Text, c.width);
            var shown = Items.Where(i => i.Visible);
            var sortColumn = AllColumns().FirstOrDefault(c => c.Sorted);
            if (sortColumn != null)
            {
                Func<UltraListViewItem, object> key = i => sortColumn == MainColumn ? i.Value : i.SubItems.Get(sortColumn.Key).Value;
                shown = sortColumn.Ascending ? shown.OrderBy(key, Comparer.Instance) : shown.OrderByDescending(key, Comparer.Instance);
            }
            foreach (var i in shown) { Show(i); base.Items.Add(i.Shown); }
            foreach (var i in selected) if (i.Shown.ListView == this) i.Shown.Selected = true;
            HeaderStyle = ViewSettingsDetails.AllowColumnSorting ? ColumnHeaderStyle.Clickable : ColumnHeaderStyle.Nonclickable;
            EndUpdate();
            syncing = false;
            Fit();
            if (ShownSelection().Count != selected.Count) OnSelectedIndexChanged(EventArgs.Empty);
        }

        // ResizeAllColumns: the columns share the width of the view in their proportions.
        void Fit()
        {
            if (ViewSettingsDetails.AutoFitColumns != AutoFitColumns.ResizeAllColumns || view != UltraListViewStyle.Details || base.Columns.Count == 0) return;
            var room = ClientSize.Width - SystemInformation.VerticalScrollBarWidth;
            var total = base.Columns.Cast<ColumnHeader>().Sum(h => Math.Max(h.Width, 20));
            if (room <= 0) return;
            foreach (ColumnHeader h in base.Columns) h.Width = Math.Max(h.Width, 20) * room / total;
        }

        void SetActive(UltraListViewItem item)
        {
            if (item == active) return;
            active = item;
            if (item != null) ItemActivated?.Invoke(this, new ItemActivatedEventArgs());
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            if (syncing) return;
            ItemSelectionChanged?.Invoke(this, new ItemSelectionChangedEventArgs());
            SetActive(ActiveItem);
        }

        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            base.OnMouseDoubleClick(e);
            if (GetItemAt(e.X, e.Y) != null) ItemDoubleClick?.Invoke(this, new ItemDoubleClickEventArgs());
        }

        protected override void OnColumnClick(ColumnClickEventArgs e)
        {
            base.OnColumnClick(e);
            var c = e.Column == 0 ? (UltraListViewColumnBase)MainColumn : shownColumns[e.Column - 1];
            if (ViewSettingsDetails.AllowColumnSorting && c.AllowSorting != DefaultableBoolean.False)
                c.ToggleSort();
        }

        protected override void OnResize(EventArgs e) { base.OnResize(e); Fit(); }

        class Comparer : IComparer<object>
        {
            internal static readonly Comparer Instance = new Comparer();
            public int Compare(object a, object b)
            {
                if (a == null || b == null) return a == null ? (b == null ? 0 : -1) : 1;
                if (a.GetType() == b.GetType() && a is IComparable) return ((IComparable)a).CompareTo(b);
                return string.Compare(Convert.ToString(a), Convert.ToString(b), StringComparison.CurrentCultureIgnoreCase);
            }
        }
    }
}
