// Stand-in for the Infragistics UltraDataSource: typed columns and rows kept in a DataTable that the grid binds to.
using System;
using System.ComponentModel;
using System.Data;
using System.Globalization;

namespace Infragistics.Win.UltraWinDataSource
{
    public class UltraDataSource : Component, ISupportInitialize
    {
        internal readonly DataTable Table = new DataTable("Band 0");
        bool readOnly;
        internal event EventHandler ReadOnlyChanged;

        public UltraDataSource() { Band = new UltraDataBand(this); Rows = new UltraDataRowsCollection(Table); }
        public UltraDataSource(IContainer container) : this() { if (container != null) container.Add(this); }

        public UltraDataBand Band { get; private set; }
        public UltraDataRowsCollection Rows { get; private set; }
        // The grid does not let the user edit a read-only source; code still sets values.
        public bool ReadOnly { get { return readOnly; } set { readOnly = value; if (ReadOnlyChanged != null) ReadOnlyChanged(this, EventArgs.Empty); } }
        internal bool IsReadOnly(string key)
        {
            if (readOnly) return true;
            foreach (var c in Band.Columns.Items) if (c.Key == key) return c.ReadOnly == DefaultableBoolean.True;
            return false;
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    public class UltraDataBand
    {
        internal UltraDataBand(UltraDataSource owner) { Columns = new UltraDataColumnsCollection(owner.Table); }
        public UltraDataColumnsCollection Columns { get; private set; }
    }

    public class UltraDataColumnsCollection
    {
        readonly DataTable table;
        internal readonly System.Collections.Generic.List<UltraDataColumn> Items = new System.Collections.Generic.List<UltraDataColumn>();
        internal UltraDataColumnsCollection(DataTable table) { this.table = table; }
        public void AddRange(object[] columns)
        {
            foreach (UltraDataColumn c in columns) { Items.Add(c); table.Columns.Add(c.Column); }
        }
    }

    public class UltraDataColumn
    {
        internal readonly DataColumn Column;
        public UltraDataColumn(string key) { Column = new DataColumn(key, typeof(string)); }
        public string Key { get { return Column.ColumnName; } }
        public Type DataType { get { return Column.DataType; } set { Column.DataType = value; } }
        public object DefaultValue { get { return Column.DefaultValue; } set { Column.DefaultValue = DataConv.To(value, Column.DataType); } }
        public DefaultableBoolean AllowDBNull { get { return Column.AllowDBNull ? DefaultableBoolean.True : DefaultableBoolean.False; } set { Column.AllowDBNull = value != DefaultableBoolean.False; } }
        public DefaultableBoolean ReadOnly { get; set; }
    }

    public class UltraDataRowsCollection
    {
        readonly DataTable table;
        internal UltraDataRowsCollection(DataTable table) { this.table = table; }
        // The new row holds the column defaults; the bound grid shows it at once.
        public UltraDataRow Add() { var r = table.NewRow(); table.Rows.Add(r); return new UltraDataRow(r); }
        public void Clear() { table.Rows.Clear(); }
    }

    public class UltraDataRow
    {
        readonly DataRow row;
        internal UltraDataRow(DataRow row) { this.row = row; }
        public void SetCellValue(string key, object value) { DataConv.Set(row, row.Table.Columns[key], value); }
    }

    // Converts a value to a column's type (enums to their number, "" to null for non-strings).
    internal static class DataConv
    {
        internal static object To(object v, Type t)
        {
            if (v == null || v is DBNull) return DBNull.Value;
            if (v is Enum) v = Convert.ChangeType(v, Enum.GetUnderlyingType(v.GetType()));
            if (t == typeof(object) || t.IsInstanceOfType(v)) return v;
            if (t == typeof(string)) return Convert.ToString(v, CultureInfo.CurrentCulture);
            if (v is string && ((string)v).Trim().Length == 0) return DBNull.Value;
            return Convert.ChangeType(v, t, CultureInfo.CurrentCulture);
        }

        internal static void Set(DataRow row, DataColumn col, object value)
        {
            var v = To(value, col.DataType);
            if (v is DBNull && !col.AllowDBNull && col.DataType == typeof(string)) v = "";
            row[col] = v;
        }
    }
}
