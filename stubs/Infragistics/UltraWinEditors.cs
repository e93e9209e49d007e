// Stand-in for the Infragistics editors: UltraTextEditor, UltraComboEditor, UltraCheckEditor, UltraOptionSet (and the UltraWinMaskedEdit namespace).
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinEditors
{
    public class UltraTextEditor : TextBox, ISupportInitialize
    {
        public event EventHandler ValueChanged;
        public bool AlwaysInEditMode { get; set; }
        protected override void OnTextChanged(EventArgs e) { base.OnTextChanged(e); ValueChanged?.Invoke(this, EventArgs.Empty); }
        public void BeginInit() { }
        public void EndInit() { }
    }

    // A ComboBox whose list shows the ValueListItems of Items.
    public class UltraComboEditor : ComboBox, ISupportInitialize
    {
        readonly ValueListItemsCollection items = new ValueListItemsCollection();
        Infragistics.Win.DropDownStyle style = Infragistics.Win.DropDownStyle.DropDown;
        bool filling, readOnly;

        public UltraComboEditor() { items.Changed = Fill; }
        public event EventHandler ValueChanged;
        public event EventHandler SelectionChanged;
        public event CancelEventHandler BeforeDropDown;
        public new ValueListItemsCollection Items { get { return items; } }
        public bool LimitToList { get; set; }
        public bool ReadOnly { get { return readOnly; } set { readOnly = value; } }
        public new Infragistics.Win.DropDownStyle DropDownStyle
        {
            get { return style; }
            set { style = value; base.DropDownStyle = value == Infragistics.Win.DropDownStyle.DropDownList ? ComboBoxStyle.DropDownList : ComboBoxStyle.DropDown; }
        }
        public new ValueListItem SelectedItem
        {
            get { return SelectedIndex < 0 || SelectedIndex >= items.Count ? null : items[SelectedIndex]; }
            set { SelectedIndex = value == null ? -1 : items.IndexOf(value); }
        }

        void Fill()
        {
            var selected = SelectedItem;
            var text = Text;
            filling = true;
            BeginUpdate();
            base.Items.Clear();
            base.Items.AddRange(items.Cast<object>().ToArray());
            EndUpdate();
            filling = false;
            var i = selected == null ? -1 : items.IndexOf(selected);
            if (i >= 0) base.SelectedIndex = i;
            else if (style != Infragistics.Win.DropDownStyle.DropDownList && Text != text) Text = text;
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            if (filling) return;
            SelectionChanged?.Invoke(this, EventArgs.Empty);
            ValueChanged?.Invoke(this, EventArgs.Empty);
        }
        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            if (!filling && SelectedIndex < 0) ValueChanged?.Invoke(this, EventArgs.Empty);
        }
        protected override void OnDropDown(EventArgs e)
        {
            var c = new CancelEventArgs(readOnly);
            if (!readOnly) BeforeDropDown?.Invoke(this, c);
            if (c.Cancel) BeginInvoke((Action)(() => DroppedDown = false));
            base.OnDropDown(e);
        }
        protected override void OnKeyDown(KeyEventArgs e) { if (readOnly && e.KeyCode != Keys.Tab) e.SuppressKeyPress = e.Handled = true; base.OnKeyDown(e); }
        protected override void OnKeyPress(KeyPressEventArgs e) { if (readOnly) e.Handled = true; base.OnKeyPress(e); }
        protected override void OnMouseWheel(MouseEventArgs e) { if (!readOnly) base.OnMouseWheel(e); }
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class UltraCheckEditor : CheckBox
    {
    }

    // A row of radio buttons, one per item, stacked from the top.
    public class UltraOptionSet : Panel, ISupportInitialize
    {
        readonly ValueListItemsCollection items = new ValueListItemsCollection();
        int checkedIndex = -1;
        bool initializing;

        public UltraOptionSet() { items.Changed = Fill; }
        public ValueListItemsCollection Items { get { return items; } }
        public new UIElementBorderStyle BorderStyle { get; set; }
        public int ItemSpacingVertical { get; set; }
        public int CheckedIndex
        {
            get { return checkedIndex; }
            set { checkedIndex = value; for (int i = 0; i < Controls.Count; i++) ((RadioButton)Controls[i]).Checked = i == value; }
        }

        void Fill()
        {
            if (initializing) return;
            SuspendLayout();
            Controls.Clear();
            int x = 0, y = 0, w = 0;
            for (int i = 0; i < items.Count; i++)
            {
                var index = i;
                var rb = new RadioButton { Text = items[i].DisplayText, AutoSize = true, Checked = i == checkedIndex };
                rb.Size = rb.PreferredSize;
                // An item that would not fit below the last starts a new column.
                if (y > 0 && y + rb.Height > Height) { x += w; y = w = 0; }
                rb.Location = new Point(x, y);
                rb.CheckedChanged += (s, e) => { if (rb.Checked) checkedIndex = index; };
                Controls.Add(rb);
                y += rb.Height + ItemSpacingVertical;
                w = Math.Max(w, rb.Width + 8);
            }
            ResumeLayout();
        }

        public void BeginInit() { initializing = true; }
        public void EndInit() { initializing = false; Fill(); }
    }
}

namespace Infragistics.Win.UltraWinMaskedEdit
{
    public class UltraMaskedEdit : TextBox
    {
    }
}
