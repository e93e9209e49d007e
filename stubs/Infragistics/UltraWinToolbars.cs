// Stand-in for the Infragistics toolbars: UltraToolbarsManager, UltraToolbar, ButtonTool, StateButtonTool, PopupMenuTool, UltraToolbarsDockArea.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinToolbars
{
    public enum DockedPosition { Top, Bottom, Left, Right, Floating }
    public enum ToolDisplayStyle { Default, TextOnlyAlways }
    public enum ToolbarStyle { Default, Office2007 }

    public delegate void ToolClickEventHandler(object sender, ToolClickEventArgs e);

    public class ToolClickEventArgs : EventArgs
    {
        internal ToolClickEventArgs(ToolBase tool) { Tool = tool; }
        public ToolBase Tool { get; private set; }
    }

    public class AppearanceHolder
    {
        public Appearance Appearance { get; set; }
        /// <summary>
        /// Only an Image object gives an image here; an image index or key, which Infragistics
        /// looks up in an image list, gives null.
        /// </summary>
        internal Image Image { get { return Appearance == null ? null : Appearance.Image as Image; } }
    }

    public class InstanceProps
    {
        public bool IsFirstInGroup { get; set; }
        public AppearanceHolder AppearancesLarge { get; } = new AppearanceHolder();
    }

    public class ToolbarSettings
    {
        public DefaultableBoolean AllowCustomize { get; set; }
        public DefaultableBoolean AllowHiding { get; set; }
        /// <summary>
        /// Nothing here reads this. Only the manager's UseLargeImagesOnToolbar picks 32 by 32
        /// images, whereas Infragistics lets a toolbar's own setting override it.
        /// </summary>
        public DefaultableBoolean UseLargeImages { get; set; }
    }

    // The properties of one key; every button or menu item shown for the key follows them.
    public class SharedProps
    {
        internal readonly List<ToolStripItem> Items = new List<ToolStripItem>();
        string caption, toolTipText;
        bool enabled = true, visible = true;
        public string Caption { get { return caption; } set { caption = value; foreach (var i in Items) i.Text = value; } }
        public string ToolTipText { get { return toolTipText; } set { toolTipText = value; foreach (var i in Items) i.ToolTipText = value; } }
        public bool Enabled { get { return enabled; } set { enabled = value; foreach (var i in Items) i.Enabled = value; } }
        public bool Visible { get { return visible; } set { visible = value; foreach (var i in Items) i.Available = value; } }
        public Shortcut Shortcut { get; set; }
        public ToolDisplayStyle DisplayStyle { get; set; }
        public AppearanceHolder AppearancesLarge { get; } = new AppearanceHolder();
        public AppearanceHolder AppearancesSmall { get; } = new AppearanceHolder();
    }

    public abstract class ToolBase
    {
        readonly SharedProps shared = new SharedProps();
        internal UltraToolbarsManager Manager;
        protected ToolBase(string key) { Key = key; }
        public string Key { get; private set; }
        public string ForceApplyResources { get; set; }
        public InstanceProps InstanceProps { get; } = new InstanceProps();
        public SharedProps SharedPropsInternal { get { return shared; } }
        public SharedProps SharedProps { get { return Root.shared; } }
        // The tool of this key in the manager's Tools: the one that holds the shared state.
        internal ToolBase Root { get { return (Manager == null ? null : Manager.Tools.Find(Key)) ?? this; } }
    }

    public class ButtonTool : ToolBase
    {
        public ButtonTool(string key) : base(key) { }
    }

    public class StateButtonTool : ToolBase
    {
        bool isChecked;
        /// <summary>
        /// optionSetKey is ignored here, so tools given the same key are not made mutually
        /// exclusive as in an Infragistics option set. Each one toggles on its own.
        /// </summary>
        public StateButtonTool(string key, string optionSetKey) : base(key) { }
        public bool Checked
        {
            get { return ((StateButtonTool)Root).isChecked; }
            set
            {
                var r = (StateButtonTool)Root;
                if (r.isChecked == value) return;
                r.isChecked = value;
                foreach (var i in r.SharedProps.Items)
                {
                    if (i is ToolStripButton) ((ToolStripButton)i).Checked = value;
                    if (i is ToolStripMenuItem) ((ToolStripMenuItem)i).Checked = value;
                }
                // A change from code is reported as a click is.
                if (r.Manager != null) r.Manager.RaiseToolClick(r);
            }
        }
    }

    public class PopupMenuTool : ToolBase
    {
        public PopupMenuTool(string key) : base(key) { Tools = new ToolsCollection(() => Manager); }
        public ToolsCollection Tools { get; private set; }
    }

    public class ToolsCollection : IEnumerable<ToolBase>
    {
        readonly List<ToolBase> list = new List<ToolBase>();
        readonly Func<UltraToolbarsManager> owner;
        internal ToolsCollection(Func<UltraToolbarsManager> owner) { this.owner = owner; }
        public int Count { get { return list.Count; } }
        public ToolBase this[string key]
        {
            get { var t = Find(key); if (t == null) throw new KeyNotFoundException("Key not found: " + key); return t; }
        }
        public void Add(ToolBase tool) { list.Add(tool); Changed(); }
        public void AddRange(ToolBase[] tools) { list.AddRange(tools); Changed(); }
        internal ToolBase Find(string key) { return list.FirstOrDefault(t => t.Key == key); }
        void Changed() { var m = owner(); if (m != null) m.Changed(); }
        public IEnumerator<ToolBase> GetEnumerator() { return list.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return list.GetEnumerator(); }
    }

    public class UltraToolbar
    {
        bool visible = true;
        internal UltraToolbarsManager Manager;
        public UltraToolbar(string key) { Key = key; NonInheritedTools = new ToolsCollection(() => Manager); }
        public string Key { get; private set; }
        public string Text { get; set; }
        public bool Visible { get { return visible; } set { visible = value; if (Manager != null) Manager.Changed(); } }
        public bool IsMainMenuBar { get; set; }
        public DockedPosition DockedPosition { get; set; }
        public int DockedRow { get; set; }
        public int DockedColumn { get; set; }
        public Point FloatingLocation { get; set; }
        public Size FloatingSize { get; set; }
        public ToolbarSettings Settings { get; } = new ToolbarSettings();
        public ToolsCollection NonInheritedTools { get; private set; }
        public ToolsCollection Tools { get { return NonInheritedTools; } }
    }

    public class ToolbarsCollection : IEnumerable<UltraToolbar>
    {
        readonly List<UltraToolbar> list = new List<UltraToolbar>();
        readonly UltraToolbarsManager manager;
        internal ToolbarsCollection(UltraToolbarsManager manager) { this.manager = manager; }
        public int Count { get { return list.Count; } }
        public UltraToolbar this[int index] { get { return list[index]; } }
        public void Add(UltraToolbar bar) { AddRange(new[] { bar }); }
        public void AddRange(UltraToolbar[] bars) { foreach (var b in bars) b.Manager = manager; list.AddRange(bars); manager.Changed(); }
        public IEnumerator<UltraToolbar> GetEnumerator() { return list.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return list.GetEnumerator(); }
    }

    // One edge of the form; the manager puts the strips of its toolbars into it.
    public class UltraToolbarsDockArea : Control
    {
        DockedPosition position;
        UltraToolbarsManager manager;
        public DockedPosition DockedPosition
        {
            get { return position; }
            set
            {
                position = value;
                Dock = value == DockedPosition.Bottom ? DockStyle.Bottom : value == DockedPosition.Left ? DockStyle.Left
                     : value == DockedPosition.Right ? DockStyle.Right : DockStyle.Top;
            }
        }
        public UltraToolbarsManager ToolbarsManager
        {
            get { return manager; }
            set { manager = value; if (value != null) { value.Areas.Add(this); value.Changed(); } }
        }
    }

    public class UltraToolbarsManager : Component, ISupportInitialize
    {
        bool initializing, keysHooked;
        ContainerControl container;
        readonly Dictionary<string, ContextMenuStrip> popups = new Dictionary<string, ContextMenuStrip>();
        internal readonly List<UltraToolbarsDockArea> Areas = new List<UltraToolbarsDockArea>();

        public UltraToolbarsManager() { Tools = new ToolsCollection(() => this); Toolbars = new ToolbarsCollection(this); }
        public UltraToolbarsManager(IContainer container) : this() { if (container != null) container.Add(this); }

        public event ToolClickEventHandler ToolClick;
        public ToolsCollection Tools { get; private set; }
        public ToolbarsCollection Toolbars { get; private set; }
        public ContainerControl DockWithinContainer { get { return container; } set { container = value; Changed(); } }
        public Type DockWithinContainerBaseType { get; set; }
        public int DesignerFlags { get; set; }
        /// <summary>
        /// Stored only. Strips here never show a grip, so the user cannot move any toolbar whatever
        /// this is, just as with a locked Infragistics toolbar.
        /// </summary>
        public bool LockToolbars { get; set; }
        public int ShowFullMenusDelay { get; set; }
        /// <summary>
        /// Stored only. Strips keep the default ToolStrip look, whereas Infragistics restyles its
        /// toolbars for Office2007.
        /// </summary>
        public ToolbarStyle Style { get; set; }
        public bool UseLargeImagesOnToolbar { get; set; }
        public ToolbarSettings ToolbarSettings { get; } = new ToolbarSettings();

        public void BeginInit() { initializing = true; }
        public void EndInit() { initializing = false; Changed(); }

        // Shows the items of a popup menu tool as a context menu at the mouse.
        public void ShowPopup(string key)
        {
            ContextMenuStrip menu;
            if (!popups.TryGetValue(key, out menu))
            {
                menu = new ContextMenuStrip();
                AddItems(menu.Items, ((PopupMenuTool)Tools[key]).Tools, true, false);
                popups[key] = menu;
            }
            menu.Show(Cursor.Position);
        }

        // Mono's PerformClick fires on disabled or hidden items too; a user could not click those.
        void Click(ToolBase root)
        {
            if (!root.SharedProps.Enabled || !root.SharedProps.Visible) return;
            var state = root as StateButtonTool;
            if (state != null) state.Checked = !state.Checked;
            else RaiseToolClick(root);
        }

        internal void RaiseToolClick(ToolBase root) { if (ToolClick != null) ToolClick(this, new ToolClickEventArgs(root)); }

        // Rebuilds the strips from the toolbars and tools after every change.
        internal void Changed()
        {
            if (initializing) return;
            foreach (var t in AllTools()) { t.Manager = this; t.SharedPropsInternal.Items.Clear(); }
            foreach (var m in popups.Values) m.Dispose();
            popups.Clear();
            foreach (var a in Areas)
                foreach (var c in a.Controls.OfType<ToolStrip>().ToList()) { a.Controls.Remove(c); c.Dispose(); }
            // Each toolbar gets its own strip across the whole edge. Toolbars with the same
            // DockedRow are therefore stacked rather than placed side by side in that row as
            // Infragistics does, and DockedColumn only sets their order.
            var bars = Toolbars.Where(b => b.Visible).OrderBy(b => b.DockedRow).ThenBy(b => b.DockedColumn).ToList();
            if (bars.Count == 0) return;
            var topArea = Areas.FirstOrDefault(a => a.DockedPosition == DockedPosition.Top);
            if (topArea == null)
            {
                if (container == null) return;
                var top = new UltraToolbarsDockArea { DockedPosition = DockedPosition.Top };
                container.Controls.Add(top);
                top.ToolbarsManager = this;
                return;
            }
            foreach (var bar in Enumerable.Reverse(bars))
            {
                // A floating toolbar is docked on the top edge, and FloatingLocation and
                // FloatingSize are not read. Infragistics shows such a toolbar in its own floating
                // window instead.
                var pos = bar.DockedPosition == DockedPosition.Floating ? DockedPosition.Top : bar.DockedPosition;
                var area = Areas.FirstOrDefault(a => a.DockedPosition == pos) ?? topArea;
                var vertical = area.DockedPosition == DockedPosition.Left || area.DockedPosition == DockedPosition.Right;
                var strip = bar.IsMainMenuBar ? new MenuStrip() : new ToolStrip();
                strip.Name = bar.Key;
                strip.Text = bar.Text;
                strip.GripStyle = ToolStripGripStyle.Hidden;
                strip.Dock = vertical ? DockStyle.Left : DockStyle.Top;
                strip.LayoutStyle = vertical ? ToolStripLayoutStyle.VerticalStackWithOverflow : bar.IsMainMenuBar ? strip.LayoutStyle : ToolStripLayoutStyle.Flow;
                if (UseLargeImagesOnToolbar && !bar.IsMainMenuBar) strip.ImageScalingSize = new Size(32, 32);
                AddItems(strip.Items, bar.Tools, bar.IsMainMenuBar, UseLargeImagesOnToolbar && !bar.IsMainMenuBar);
                area.Controls.Add(strip);
                strip.SizeChanged += (s, e) => Fit(area);
            }
            foreach (var a in Areas) Fit(a);
            HookShortcuts();
        }

        // The edge grows to its strips; a toolbar's strip wraps its tools onto more rows when the form is narrow.
        static void Fit(UltraToolbarsDockArea a)
        {
            var strips = a.Controls.OfType<ToolStrip>().ToList();
            if (a.Dock == DockStyle.Left || a.Dock == DockStyle.Right) a.Width = strips.Sum(s => s.PreferredSize.Width);
            else a.Height = strips.Sum(s => s.LayoutStyle == ToolStripLayoutStyle.Flow ? s.Height : s.PreferredSize.Height);
        }

        IEnumerable<ToolBase> AllTools()
        {
            var seen = new List<ToolBase>();
            var todo = new Stack<ToolBase>(Tools.Concat(Toolbars.SelectMany(b => b.Tools)));
            while (todo.Count > 0)
            {
                var t = todo.Pop();
                if (seen.Contains(t)) continue;
                seen.Add(t);
                var p = t as PopupMenuTool;
                if (p != null) foreach (var c in p.Tools) todo.Push(c);
            }
            return seen;
        }

        void AddItems(ToolStripItemCollection items, ToolsCollection tools, bool inMenu, bool large)
        {
            foreach (var t in tools)
            {
                t.Manager = this;
                var root = t.Root;
                var sp = root.SharedProps;
                if (t.InstanceProps.IsFirstInGroup && items.Count > 0) items.Add(new ToolStripSeparator());
                ToolStripItem item;
                var popup = root as PopupMenuTool;
                if (popup != null)
                {
                    var dd = inMenu ? (ToolStripDropDownItem)new ToolStripMenuItem() : new ToolStripDropDownButton();
                    AddItems(dd.DropDownItems, popup.Tools, true, false);
                    item = dd;
                }
                else
                {
                    item = inMenu ? (ToolStripItem)new ToolStripMenuItem() : new ToolStripButton();
                    item.Click += (s, e) => Click(root);
                    var menuItem = item as ToolStripMenuItem;
                    if (menuItem != null && sp.Shortcut != Shortcut.None)
                        menuItem.ShortcutKeyDisplayString = TypeDescriptor.GetConverter(typeof(Keys)).ConvertToString((Keys)sp.Shortcut);
                }
                item.Name = t.Key;
                item.Text = sp.Caption ?? t.Key;
                item.ToolTipText = sp.ToolTipText;
                item.Enabled = sp.Enabled;
                item.Available = sp.Visible;
                var image = large ? (t.InstanceProps.AppearancesLarge.Image ?? sp.AppearancesLarge.Image ?? sp.AppearancesSmall.Image)
                                  : (sp.AppearancesSmall.Image ?? sp.AppearancesLarge.Image);
                if (image != null && sp.DisplayStyle != ToolDisplayStyle.TextOnlyAlways)
                {
                    item.Image = image;
                    item.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
                }
                else item.DisplayStyle = ToolStripItemDisplayStyle.Text;
                var state = root as StateButtonTool;
                if (state != null)
                {
                    if (item is ToolStripButton) ((ToolStripButton)item).Checked = state.Checked;
                    if (item is ToolStripMenuItem) ((ToolStripMenuItem)item).Checked = state.Checked;
                }
                sp.Items.Add(item);
                items.Add(item);
            }
        }

        // Shortcut keys of the tools shown, taken from the form's keys before its controls see them.
        void HookShortcuts()
        {
            var form = container as Form;
            if (keysHooked || form == null || !Tools.Any(t => t.SharedProps.Shortcut != Shortcut.None)) return;
            keysHooked = true;
            form.KeyPreview = true;
            form.KeyDown += (s, e) =>
            {
                var t = Tools.FirstOrDefault(x => x.SharedProps.Shortcut != Shortcut.None && (Keys)x.SharedProps.Shortcut == e.KeyData
                                                 && x.SharedProps.Enabled && x.SharedProps.Visible && x.SharedProps.Items.Count > 0);
                if (t == null) return;
                e.Handled = true;
                Click(t);
            };
        }
    }
}
