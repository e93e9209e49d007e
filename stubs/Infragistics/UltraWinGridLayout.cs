// Stand-in for the Infragistics grid's object model: layout, bands, columns, rows, cells, selection, enums and event args.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
    /// <summary>
    /// Mimics the grid's object model for a WinForms grid built on DataGridView. Most settable
    /// properties store their value and then call back into the owning UltraGrid (ApplyLayout,
    /// ApplyColumn, RefreshColumn, ApplyRow, ApplyCell) so that the display follows. Columns and
    /// rows keep the DataGridViewColumn or DataGridViewRow they map to. Cells read their values
    /// from the row's DataRow and write them back through UltraGrid.UpdateValue. Most column and
    /// header setters only store the value while the column has no band with a grid attached.
    /// </summary>
    public enum Activation { AllowEdit, NoEdit, Disabled }
    public enum AllowAddNew { Default, No, Yes, FixedAddRowOnTop }
    public enum AllowColMoving { Default, NotAllowed, WithinBand }
    public enum AllowColSwapping { Default, NotAllowed, WithinBand }
    public enum AllowMultiCellOperation { Default, None, All }
    public enum AutoFitStyle { None, ResizeAllColumns, ExtendLastColumn }
    public enum ButtonDisplayStyle { Default, Always, OnMouseEnter }
    public enum CellClickAction { Default, Edit, RowSelect, CellSelect, EditAndSelectText }
    public enum ColumnAutoSizeMode { Default, None, VisibleRows, AllRowsInBand }
    public enum ColumnStyle { Default, Edit, CheckBox, TriStateCheckBox, DropDown, DropDownList }
    public enum FilterOperatorDefaultValue { Default, Equals, NotEquals }
    public enum FilterUIType { Default, HeaderIcons, FilterRow }
    public enum FixedHeaderIndicator { Default, None, Button }
    public enum HeaderClickAction { Default, Select, SortSingle, SortMulti }
    public enum PerformAutoSizeType { None, VisibleRows, AllRowsInBand }
    public enum RowSizing { Default, Fixed, Free, AutoFixed, AutoFree }
    public enum ScrollBounds { ScrollToLastItem, ScrollToFill }
    public enum ScrollStyle { Deferred, Immediate }
    public enum SelectType { Default, None, Single, Extended }
    public enum SortIndicator { None, Ascending, Descending, Disabled }
    public enum SupportDataErrorInfo { Default, None, RowsOnly, CellsOnly, RowsAndCells }
    public enum TabNavigation { NextCell, NextControl, NextControlOnLastCell }
    public enum UltraGridAction { EnterEditMode, CommitRow }
    public enum ViewStyleBand { Vertical, Horizontal, OutlookGroupBy }

    public class CellEventArgs : EventArgs { public CellEventArgs(UltraGridCell cell) { Cell = cell; } public UltraGridCell Cell { get; private set; } }
    public class DoubleClickCellEventArgs : CellEventArgs { public DoubleClickCellEventArgs(UltraGridCell cell) : base(cell) { } }
    public class BeforeCellUpdateEventArgs : CancelEventArgs
    {
        public BeforeCellUpdateEventArgs(UltraGridCell cell, object newValue) { Cell = cell; NewValue = newValue; }
        public UltraGridCell Cell { get; private set; }
        public object NewValue { get; private set; }
    }
    public class BeforeExitEditModeEventArgs : CancelEventArgs
    {
        public BeforeExitEditModeEventArgs(bool cancelling) { CancellingEditOperation = cancelling; }
        public bool CancellingEditOperation { get; private set; }
    }
    public class BeforeSelectChangeEventArgs : CancelEventArgs { public BeforeSelectChangeEventArgs(Selected s) { NewSelections = s; } public Selected NewSelections { get; private set; } }
    public class AfterSelectChangeEventArgs : EventArgs { }
    public class AfterColPosChangedEventArgs : EventArgs { }
    public class InitializeLayoutEventArgs : EventArgs { public InitializeLayoutEventArgs(UltraGridLayout l) { Layout = l; } public UltraGridLayout Layout { get; private set; } }
    public class InitializeRowEventArgs : EventArgs { public InitializeRowEventArgs(UltraGridRow r) { Row = r; } public UltraGridRow Row { get; private set; } }
    public class RowEventArgs : EventArgs { public RowEventArgs(UltraGridRow r) { Row = r; } public UltraGridRow Row { get; private set; } }

    public delegate void CellEventHandler(object sender, CellEventArgs e);
    public delegate void DoubleClickCellEventHandler(object sender, DoubleClickCellEventArgs e);
    public delegate void BeforeCellUpdateEventHandler(object sender, BeforeCellUpdateEventArgs e);
    public delegate void BeforeExitEditModeEventHandler(object sender, BeforeExitEditModeEventArgs e);
    public delegate void BeforeSelectChangeEventHandler(object sender, BeforeSelectChangeEventArgs e);
    public delegate void AfterSelectChangeEventHandler(object sender, AfterSelectChangeEventArgs e);
    public delegate void AfterColPosChangedEventHandler(object sender, AfterColPosChangedEventArgs e);
    public delegate void InitializeLayoutEventHandler(object sender, InitializeLayoutEventArgs e);
    public delegate void InitializeRowEventHandler(object sender, InitializeRowEventArgs e);
    public delegate void RowEventHandler(object sender, RowEventArgs e);

    public class UltraGridLayout
    {
        readonly UltraGrid grid;
        AutoFitStyle autoFit;
        internal UltraGridLayout(UltraGrid grid)
        {
            this.grid = grid;
            Bands = new BandsCollection();
            BandsSerializer = new BandsSerializer(Bands);
            Override = new UltraGridOverride(grid);
            GroupByBox = new GroupByBox();
            ValueLists = new ValueListsCollection();
        }
        public BandsCollection Bands { get; private set; }
        public BandsSerializer BandsSerializer { get; private set; }
        public UltraGridOverride Override { get; private set; }
        public GroupByBox GroupByBox { get; private set; }
        public ValueListsCollection ValueLists { get; private set; }
        public RowsCollection Rows { get { return grid.Rows; } }
        public UIElement UIElement { get { return new UIElement(grid.ContextAt); } }
        public AutoFitStyle AutoFitStyle { get { return autoFit; } set { autoFit = value; grid.ApplyLayout(); } }
        /// <summary>
        /// Both arguments are ignored here, and every column is auto-sized through
        /// grid.AutoSize(-1). In Infragistics, sizeHidden decides whether hidden columns are sized
        /// too, and the type decides which rows are measured.
        /// </summary>
        public void PerformAutoResizeColumns(bool sizeHidden, PerformAutoSizeType type) { grid.AutoSize(-1); }
        // Display settings with no effect on a plain grid.
        public ScrollStyle ScrollStyle { get; set; }
        public DefaultableBoolean ColumnChooserEnabled { get; set; }
        public bool UseFixedHeaders { get; set; }
        public Appearance Appearance { get; set; }
        public UIElementBorderStyle BorderStyle { get; set; }
        public DefaultableBoolean CaptionVisible { get; set; }
        public int MaxColScrollRegions { get; set; }
        public int MaxRowScrollRegions { get; set; }
        public ScrollBounds ScrollBounds { get; set; }
        public TabNavigation TabNavigation { get; set; }
        public ViewStyleBand ViewStyleBand { get; set; }
    }

    public class UltraGridOverride
    {
        readonly UltraGrid grid;
        AllowColMoving colMoving; DefaultableBoolean allowDelete, rowSelectors; CellClickAction click; HeaderClickAction headerClick;
        SelectType selCell, selRow; int rowHeight;
        internal UltraGridOverride(UltraGrid grid) { this.grid = grid; }
        public AllowColMoving AllowColMoving { get { return colMoving; } set { colMoving = value; grid.ApplyLayout(); } }
        public DefaultableBoolean AllowDelete { get { return allowDelete; } set { allowDelete = value; grid.ApplyLayout(); } }
        public DefaultableBoolean RowSelectors { get { return rowSelectors; } set { rowSelectors = value; grid.ApplyLayout(); } }
        public CellClickAction CellClickAction { get { return click; } set { click = value; grid.ApplyLayout(); } }
        public HeaderClickAction HeaderClickAction { get { return headerClick; } set { headerClick = value; grid.ApplyLayout(); } }
        public SelectType SelectTypeCell { get { return selCell; } set { selCell = value; grid.ApplyLayout(); } }
        public SelectType SelectTypeRow { get { return selRow; } set { selRow = value; grid.ApplyLayout(); } }
        public int DefaultRowHeight { get { return rowHeight; } set { rowHeight = value; grid.ApplyLayout(); } }
        public DefaultableBoolean AllowUpdate { get; set; }
        // Add rows, filtering, grouping, multi-cell paste and the appearances are designer settings, not shown.
        public AllowAddNew AllowAddNew { get; set; }
        public AllowColSwapping AllowColSwapping { get; set; }
        public AllowMultiCellOperation AllowMultiCellOperations { get; set; }
        public FixedHeaderIndicator FixedHeaderIndicator { get; set; }
        public RowSizing RowSizing { get; set; }
        public SupportDataErrorInfo SupportDataErrorInfo { get; set; }
        public SelectType SelectTypeCol { get; set; }
        public SelectType SelectTypeGroupByRow { get; set; }
        public DefaultableBoolean AllowGroupBy { get; set; }
        public DefaultableBoolean AllowRowFiltering { get; set; }
        public FilterOperatorDefaultValue FilterOperatorDefaultValue { get; set; }
        public FilterUIType FilterUIType { get; set; }
        public Infragistics.Win.HeaderStyle HeaderStyle { get; set; }
        public UIElementBorderStyle BorderStyleCell { get; set; }
        public UIElementBorderStyle BorderStyleRow { get; set; }
        public int CellPadding { get; set; }
        public Appearance ActiveCellAppearance { get; set; }
        public Appearance ActiveRowAppearance { get; set; }
        public Appearance CardAreaAppearance { get; set; }
        public Appearance CellAppearance { get; set; }
        public Appearance GroupByRowAppearance { get; set; }
        public Appearance HeaderAppearance { get; set; }
        public Appearance RowAppearance { get; set; }
        public Appearance TemplateAddRowAppearance { get; set; }
    }

    public class GroupByBox
    {
        public bool Hidden { get; set; }
        public Appearance Appearance { get; set; }
        public Appearance BandLabelAppearance { get; set; }
        public Appearance PromptAppearance { get; set; }
        public UIElementBorderStyle BorderStyle { get; set; }
    }

    public class BandsCollection
    {
        internal readonly List<UltraGridBand> List = new List<UltraGridBand>();
        public int Count { get { return List.Count; } }
        public UltraGridBand this[int index] { get { return List[index]; } }
    }

    public class BandsSerializer
    {
        readonly BandsCollection bands;
        internal BandsSerializer(BandsCollection bands) { this.bands = bands; }
        public void Add(UltraGridBand band) { bands.List.Add(band); }
    }

    public class UltraGridBand
    {
        internal UltraGrid Grid;
        internal DataTable Table;
        internal DataRelation Relation;      // from the parent band to this one
        internal readonly List<UltraGridBand> Children = new List<UltraGridBand>();
        bool headers = true;
        /// <summary>
        /// The key and parentIndex arguments are ignored in this stub, so the band keeps no key. In
        /// Infragistics, the band is created with that key.
        /// </summary>
        public UltraGridBand(string key, int parentIndex) { Columns = new ColumnsCollection(this); SortedColumns = new SortedColumnsCollection(this); }
        public ColumnsCollection Columns { get; private set; }
        public SortedColumnsCollection SortedColumns { get; private set; }
        public bool ColHeadersVisible { get { return headers; } set { headers = value; if (Grid != null) Grid.ApplyLayout(); } }
    }

    public class SortedColumnsCollection
    {
        readonly UltraGridBand band;
        internal SortedColumnsCollection(UltraGridBand band) { this.band = band; }
        // Drops the sort marks; the rows keep their order until the next sort or reload.
        public void Clear() { foreach (var c in band.Columns) if (c.SortIndicator != SortIndicator.Disabled) c.SortIndicator = SortIndicator.None; }
    }

    public class ColumnsCollection : IEnumerable<UltraGridColumn>
    {
        readonly UltraGridBand band;
        internal readonly List<UltraGridColumn> List = new List<UltraGridColumn>();
        internal ColumnsCollection(UltraGridBand band) { this.band = band; }
        public int Count { get { return List.Count; } }
        public UltraGridColumn this[int index] { get { return List[index]; } }
        public UltraGridColumn this[string key]
        {
            get
            {
                foreach (var c in List) if (c.Key == key) return c;
                throw new ArgumentException("Key not found: " + key, "key");
            }
        }
        internal UltraGridColumn Find(string key) { return List.Find(c => c.Key == key); }
        public void AddRange(object[] columns) { foreach (UltraGridColumn c in columns) { c.Band = band; List.Add(c); } }
        public IEnumerator<UltraGridColumn> GetEnumerator() { return List.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class UltraGridColumn
    {
        internal UltraGridBand Band;
        internal DataGridViewColumn Dgv;     // the grid column at this index (shared by the bands)
        int width = 100;
        bool hidden;
        ColumnStyle style;
        IValueList valueList;
        Activation activation;
        SortIndicator sort;
        string format;
        DefaultableBoolean multiLine;
        Appearance cellAppearance;
        EmbeddableEditorBase editor;

        public UltraGridColumn(string key) { Key = key; Header = new ColumnHeader(this); }
        public UltraGridColumn(string key, int index, object valueList, int sortIndex, SortIndicator sortIndicator, bool hidden) : this(key)
        {
            this.valueList = valueList as IValueList; sort = sortIndicator; this.hidden = hidden; Sorted = sortIndex >= 0;
        }
        internal bool Sorted;                // the band's rows are sorted on it (the designer's sort or the last header clicked)
        UltraGrid Grid { get { return Band == null ? null : Band.Grid; } }
        public string Key { get; private set; }
        public int Index { get { return Band == null ? -1 : Band.Columns.List.IndexOf(this); } }
        public ColumnHeader Header { get; private set; }
        public bool Hidden { get { return hidden; } set { hidden = value; if (Grid != null) Grid.ApplyColumn(this, true); } }
        public int Width
        {
            get { return Dgv != null ? Dgv.Width : width; }
            set { width = value; if (Dgv != null) Grid.SetWidth(Dgv, value); }
        }
        internal int DesignWidth { get { return width; } }
        public ColumnStyle Style { get { return style; } set { style = value; if (Grid != null) Grid.RefreshColumn(this); } }
        public IValueList ValueList { get { return valueList; } set { valueList = value; if (Grid != null) Grid.RefreshColumn(this); } }
        public Activation CellActivation { get { return activation; } set { activation = value; if (Grid != null) Grid.RefreshColumn(this); } }
        public SortIndicator SortIndicator { get { return sort; } set { sort = value; if (Grid != null) Grid.ApplyColumn(this, false); } }
        public string Format { get { return format; } set { format = value; if (Grid != null) Grid.ApplyColumn(this, false); } }
        public DefaultableBoolean CellMultiLine { get { return multiLine; } set { multiLine = value; if (Grid != null) Grid.ApplyColumn(this, false); } }
        public Appearance CellAppearance
        {
            get
            {
                if (cellAppearance == null) cellAppearance = new Appearance { Changed = () => { if (Grid != null) Grid.RefreshColumn(this); } };
                return cellAppearance;
            }
        }
        internal Color BackColor { get { return cellAppearance == null ? Color.Empty : cellAppearance.BackColor; } }
        public EmbeddableEditorBase Editor { get { if (editor == null) editor = new EmbeddableEditorBase(); return editor; } }
        /// <summary>
        /// The type argument is ignored in this stub, and the column is sized through grid.AutoSize
        /// on its grid column index. In Infragistics, the type decides which rows are measured.
        /// </summary>
        public void PerformAutoResize(PerformAutoSizeType type) { if (Grid != null && Dgv != null) Grid.AutoSize(Dgv.Index); }
        public ButtonDisplayStyle ButtonDisplayStyle { get; set; }
        public Infragistics.Win.AutoCompleteMode AutoCompleteMode { get; set; }
        public ColumnAutoSizeMode AutoSizeMode { get; set; }
    }

    public class ColumnHeader
    {
        string caption;
        int position = -1;
        bool isFixed;
        Appearance appearance;
        internal ColumnHeader(UltraGridColumn column) { Column = column; }
        public UltraGridColumn Column { get; private set; }
        UltraGrid Grid { get { return Column.Band == null ? null : Column.Band.Grid; } }
        public string Caption { get { return caption ?? Column.Key; } set { caption = value; if (Grid != null) Grid.ApplyColumn(Column, false); } }
        public int VisiblePosition
        {
            get { return Column.Dgv != null ? Column.Dgv.DisplayIndex : position; }
            set { position = value; if (Column.Dgv != null) Grid.SetPosition(Column.Dgv, value); }
        }
        internal int DesignPosition { get { return position; } }
        public bool Fixed { get { return isFixed; } set { isFixed = value; if (Grid != null) Grid.ApplyColumn(Column, false); } }
        public Appearance Appearance
        {
            get
            {
                if (appearance == null) appearance = new Appearance { Changed = () => { if (Grid != null) Grid.ApplyColumn(Column, false); } };
                return appearance;
            }
        }
        internal bool Italic { get { return appearance != null && appearance.FontData.Italic == DefaultableBoolean.True; } }
    }

    public class RowsCollection : IEnumerable<UltraGridRow>
    {
        internal readonly List<UltraGridRow> List = new List<UltraGridRow>();
        readonly UltraGrid grid;
        internal RowsCollection(UltraGrid grid) { this.grid = grid; }
        public int Count { get { return List.Count; } }
        public UltraGridRow this[int index] { get { return List[index]; } }
        // Child rows are always shown under their parent, so there is nothing to expand.
        public void ExpandAll(bool recursive) { }
        public void Move(UltraGridRow row, int index) { grid.MoveRow(row, index); }
        public IEnumerator<UltraGridRow> GetEnumerator() { return List.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class UltraGridChildBand
    {
        internal UltraGridChildBand(UltraGrid grid, UltraGridBand band) { Band = band; Rows = new RowsCollection(grid); }
        internal UltraGridBand Band;
        public RowsCollection Rows { get; private set; }
    }

    public class ChildBandsCollection
    {
        internal readonly List<UltraGridChildBand> List = new List<UltraGridChildBand>();
        public int Count { get { return List.Count; } }
        public UltraGridChildBand this[int index] { get { return List[index]; } }
    }

    public class UltraGridRow
    {
        readonly UltraGrid grid;
        internal readonly DataRow Data;
        internal readonly RowsCollection Owner;
        internal DataGridViewRow Dgv;
        Activation activation;
        bool hidden;
        string toolTip;

        internal UltraGridRow(UltraGrid grid, UltraGridBand band, DataRow data, RowsCollection owner, UltraGridRow parent)
        {
            this.grid = grid; Band = band; Data = data; Owner = owner; ParentRow = parent;
            Cells = new CellsCollection();
            foreach (var c in band.Columns) Cells.List.Add(new UltraGridCell(grid, this, c));
            ChildBands = new ChildBandsCollection();
            foreach (var b in band.Children) ChildBands.List.Add(new UltraGridChildBand(grid, b));
        }
        public UltraGridBand Band { get; private set; }
        public UltraGridRow ParentRow { get; private set; }
        public CellsCollection Cells { get; private set; }
        public ChildBandsCollection ChildBands { get; private set; }
        public int Index { get { return Owner.List.IndexOf(this); } }
        public int ListIndex { get { return Data.Table.Rows.IndexOf(Data); } }
        public object ListObject
        {
            get { foreach (DataRowView v in Data.Table.DefaultView) if (v.Row == Data) return v; return null; }
        }
        public Activation Activation { get { return activation; } set { activation = value; grid.ApplyRow(this); } }
        public bool Hidden { get { return hidden; } set { hidden = value; grid.ApplyRow(this); } }
        public string ToolTipText { get { return toolTip; } set { toolTip = value; grid.ApplyRow(this); } }
        public object GetCellValue(string key) { return Cells[key].Value; }
        /// <summary>
        /// This stub ignores displayPrompt, only marks the DataRow deleted and always returns true.
        /// In Infragistics, the method can show a confirmation prompt and returns false when the
        /// deletion does not happen.
        /// </summary>
        public bool Delete(bool displayPrompt) { Data.Delete(); return true; }
        public bool Activate() { grid.ActiveRow = this; return true; }
    }

    public class CellsCollection
    {
        internal readonly List<UltraGridCell> List = new List<UltraGridCell>();
        public int Count { get { return List.Count; } }
        public UltraGridCell this[int index] { get { return List[index]; } }
        public UltraGridCell this[string key]
        {
            get
            {
                foreach (var c in List) if (c.Column.Key == key) return c;
                throw new ArgumentException("Key not found: " + key, "key");
            }
        }
    }

    public class UltraGridCell
    {
        readonly UltraGrid grid;
        Activation activation;
        bool hidden;
        ColumnStyle style;
        IValueList valueList;
        Appearance appearance;
        internal UltraGridCell(UltraGrid grid, UltraGridRow row, UltraGridColumn column) { this.grid = grid; Row = row; Column = column; }
        public UltraGridRow Row { get; private set; }
        public UltraGridColumn Column { get; private set; }
        public object Value
        {
            get { return Row.Data.RowState == DataRowState.Deleted || Row.Data.RowState == DataRowState.Detached ? null : Row.Data[Column.Key]; }
            set { grid.UpdateValue(this, value); }
        }
        public string Text { get { return grid.TextOf(this); } }
        public Activation Activation { get { return activation; } set { activation = value; grid.ApplyCell(this); } }
        public bool Hidden { get { return hidden; } set { hidden = value; grid.ApplyCell(this); } }
        public ColumnStyle Style { get { return style; } set { style = value; grid.ApplyCell(this); } }
        public IValueList ValueList { get { return valueList; } set { valueList = value; grid.ApplyCell(this); } }
        public Appearance Appearance
        {
            get { if (appearance == null) appearance = new Appearance { Changed = () => grid.ApplyCell(this) }; return appearance; }
        }
        internal Color BackColor { get { return appearance == null ? Color.Empty : appearance.BackColor; } }
        public bool IsInEditMode { get { return grid.IsEditing(this); } }
        public bool Activate() { grid.ActiveCell = this; return true; }
        internal DataGridViewCell Dgv { get { return Row.Dgv == null || Column.Index >= Row.Dgv.Cells.Count ? null : Row.Dgv.Cells[Column.Index]; } }
    }

    public class RowScrollRegion
    {
        readonly UltraGrid grid;
        internal RowScrollRegion(UltraGrid grid) { this.grid = grid; }
        public void ScrollRowIntoView(UltraGridRow row) { grid.ScrollTo(row); }
    }

    // A snapshot of the selection (NewSelections), or the grid's live selection when made by UltraGrid.Selected.
    public class Selected
    {
        internal Selected(UltraGrid grid) { Rows = new SelectedRowsCollection(grid); Cells = new SelectedCellsCollection(grid); Columns = new SelectedColsCollection(); }
        public SelectedRowsCollection Rows { get; private set; }
        public SelectedCellsCollection Cells { get; private set; }
        public SelectedColsCollection Columns { get; private set; }
    }

    public class SelectedRowsCollection
    {
        readonly UltraGrid grid;
        internal readonly List<UltraGridRow> List = new List<UltraGridRow>();
        internal SelectedRowsCollection(UltraGrid grid) { this.grid = grid; }
        public int Count { get { return List.Count; } }
        public UltraGridRow this[int index] { get { return List[index]; } }
        public void Add(UltraGridRow row) { List.Add(row); if (grid != null) grid.SelectRow(row); }
        public void Clear() { List.Clear(); if (grid != null) grid.ClearSelection(); }
    }

    public class SelectedCellsCollection
    {
        readonly UltraGrid grid;
        internal readonly List<UltraGridCell> List = new List<UltraGridCell>();
        internal SelectedCellsCollection(UltraGrid grid) { this.grid = grid; }
        public int Count { get { return List.Count; } }
        public UltraGridCell this[int index] { get { return List[index]; } }
        public void Add(UltraGridCell cell) { List.Add(cell); if (grid != null && cell.Dgv != null) cell.Dgv.Selected = true; }
        public void Clear() { List.Clear(); if (grid != null) grid.ClearSelection(); }
    }

    public class SelectedColsCollection
    {
        internal readonly List<ColumnHeader> List = new List<ColumnHeader>();
        public int Count { get { return List.Count; } }
        public ColumnHeader this[int index] { get { return List[index]; } }
    }
}
