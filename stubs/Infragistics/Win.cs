// Stand-in for the Infragistics.Win base types (Appearance, ValueList, UIElement, editor data filters, enums).
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;

namespace Infragistics.Win
{
    /// <summary>
    /// Imitates the editor base types with plain data holders. FontData, Appearance, value list
    /// items and their collection pass each edit up through internal Changed callbacks, so a
    /// control holding the top object can react to a change at any depth. ValueListsCollection
    /// keeps lists by key in a dictionary. A UIElement only answers GetContext once
    /// ElementFromPoint has given it a point, and it asks its control about that point through a
    /// callback.
    /// </summary>
    public enum DefaultableBoolean { Default, True, False }
    public enum AutoCompleteMode { Default, None, Append, Suggest, SuggestAppend }
    public enum ConversionDirection { EditorToOwner, OwnerToEditor }
    public enum DropDownStyle { Default, DropDown, DropDownList }
    public enum GradientAlignment { Default, Element }
    public enum GradientStyle { Default, None, Horizontal, Vertical }
    public enum HeaderStyle { Default, WindowsXPCommand }
    public enum TextTrimming { Default, None, EllipsisCharacter }
    public enum UIElementBorderStyle { Default, None, Solid, Dotted }
    public enum UIElementButtonStyle { Default, VisualStudio2005ToolbarButton }
    public enum VAlign { Default, Top, Middle, Bottom }

    public class FontData
    {
        DefaultableBoolean italic;
        internal Action Changed;
        public DefaultableBoolean Italic { get { return italic; } set { italic = value; Changed?.Invoke(); } }
    }

    // BackColor (list items, grid cells) and FontData.Italic (grid headers) are read back; the rest is kept for the designer.
    public class Appearance
    {
        Color backColor;
        readonly FontData fontData = new FontData();
        internal Action Changed;
        public Appearance() { fontData.Changed = () => Changed?.Invoke(); }
        public Color BackColor { get { return backColor; } set { backColor = value; Changed?.Invoke(); } }
        public FontData FontData { get { return fontData; } }
        public Color BackColor2 { get; set; }
        public GradientAlignment BackGradientAlignment { get; set; }
        public GradientStyle BackGradientStyle { get; set; }
        public Color BorderColor { get; set; }
        public string ForceApplyResources { get; set; }
        public Color ForeColor { get; set; }
        public object Image { get; set; }
        public VAlign ImageVAlign { get; set; }
        public VAlign TextVAlign { get; set; }
        public string TextHAlignAsString { get; set; }
        public string TextVAlignAsString { get; set; }
        public TextTrimming TextTrimming { get; set; }
    }

    public interface IValueList { }

    public class ValueListItem
    {
        string displayText;
        internal Action Changed;
        public ValueListItem() { }
        internal ValueListItem(object dataValue, string displayText) { this.dataValue = dataValue; this.displayText = displayText; }
        object dataValue;
        public object DataValue { get { return dataValue; } set { dataValue = value; Changed?.Invoke(); } }
        public string DisplayText { get { return displayText ?? Convert.ToString(DataValue); } set { displayText = value; Changed?.Invoke(); } }
        public override string ToString() { return DisplayText; }
    }

    public class ValueListItemsCollection : Collection<ValueListItem>
    {
        internal Action Changed;
        public ValueListItem Add(object dataValue) { return Add(dataValue, null); }
        public ValueListItem Add(object dataValue, string displayText)
        {
            var item = new ValueListItem(dataValue, displayText);
            base.Add(item);
            return item;
        }
        public void AddRange(ValueListItem[] items) { foreach (var i in items) base.Add(i); }
        protected override void InsertItem(int index, ValueListItem item) { item.Changed = () => Changed?.Invoke(); base.InsertItem(index, item); Changed?.Invoke(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); Changed?.Invoke(); }
        protected override void SetItem(int index, ValueListItem item) { item.Changed = () => Changed?.Invoke(); base.SetItem(index, item); Changed?.Invoke(); }
        protected override void ClearItems() { base.ClearItems(); Changed?.Invoke(); }
    }

    public class ValueList : IValueList
    {
        readonly ValueListItemsCollection items = new ValueListItemsCollection();
        public ValueListItemsCollection ValueListItems { get { return items; } }
    }

    public class ValueListsCollection
    {
        readonly Dictionary<string, ValueList> lists = new Dictionary<string, ValueList>();
        public ValueList Add(string key) { var v = new ValueList(); lists.Add(key, v); return v; }
        public bool Exists(string key) { return lists.ContainsKey(key); }
        public ValueList this[string key] { get { return lists[key]; } }
    }

    // A point on a control; GetContext asks the control what of the given type lies there.
    public class UIElement
    {
        readonly Func<Point, Type, object> resolve;
        readonly Point? point;
        internal UIElement(Func<Point, Type, object> resolve, Point? point = null) { this.resolve = resolve; this.point = point; }
        public UIElement ElementFromPoint(Point p) { return new UIElement(resolve, p); }
        public object GetContext(Type type) { return point.HasValue ? resolve(point.Value, type) : null; }
    }

    public interface IEditorDataFilter
    {
        object Convert(EditorDataFilterConvertArgs args);
    }

    public class EditorDataFilterConvertArgs
    {
        internal EditorDataFilterConvertArgs(ConversionDirection direction, object value) { Direction = direction; Value = value; }
        public ConversionDirection Direction { get; private set; }
        public object Value { get; private set; }
        public bool Handled { get; set; }
    }

    public class EmbeddableEditorBase
    {
        public IEditorDataFilter DataFilter { get; set; }
    }
}
