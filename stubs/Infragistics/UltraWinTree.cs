// Stand-in for the Infragistics UltraTree: a TreeView of keyed UltraTreeNodes.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinTree
{
    public delegate void BeforeNodeSelectEventHandler(object sender, BeforeSelectEventArgs e);
    public delegate void AfterNodeSelectEventHandler(object sender, SelectEventArgs e);
    public class BeforeSelectEventArgs : CancelEventArgs { }
    public class SelectEventArgs : EventArgs { }

    public class TreeNodesCollection
    {
        readonly TreeNodeCollection nodes;
        internal TreeNodesCollection(TreeNodeCollection nodes) { this.nodes = nodes; }
        public int Count { get { return nodes.Count; } }
        public UltraTreeNode this[int index] { get { return (UltraTreeNode)nodes[index]; } }
        public UltraTreeNode this[string key]
        {
            get { var n = nodes[key]; if (n == null) throw new KeyNotFoundException("Key not found: " + key); return (UltraTreeNode)n; }
        }
        public UltraTreeNode Add(string key, string text) { var n = new UltraTreeNode { Name = key, Text = text }; nodes.Add(n); return n; }
        public void Clear() { nodes.Clear(); }
    }

    public class UltraTreeNode : TreeNode
    {
        public UltraTreeNode() { Nodes = new TreeNodesCollection(base.Nodes); }
        public string Key { get { return Name; } }
        public new TreeNodesCollection Nodes { get; private set; }
        public new UltraTreeNode Parent { get { return base.Parent as UltraTreeNode; } }
        public bool Expanded { get { return IsExpanded; } set { if (value) Expand(); else Collapse(); } }
        /// <summary>
        /// Setting false does nothing here, whereas in Infragistics it takes the node out of the
        /// selection. Setting true on a node not yet in a tree also does nothing.
        /// </summary>
        public bool Selected { get { return IsSelected; } set { if (value && TreeView != null) TreeView.SelectedNode = this; } }
    }

    public class SelectedNodesCollection
    {
        readonly TreeView tree;
        internal SelectedNodesCollection(TreeView tree) { this.tree = tree; }
        public void Clear() { tree.SelectedNode = null; }
    }

    public class UltraTree : TreeView, ISupportInitialize
    {
        public UltraTree() { Nodes = new TreeNodesCollection(base.Nodes); SelectedNodes = new SelectedNodesCollection(this); }
        public new event BeforeNodeSelectEventHandler BeforeSelect;
        public new event AfterNodeSelectEventHandler AfterSelect;
        public new TreeNodesCollection Nodes { get; private set; }
        public SelectedNodesCollection SelectedNodes { get; private set; }
        /// <summary>
        /// Active and selected are the same single node here, as TreeView has one selection.
        /// Infragistics keeps ActiveNode apart from SelectedNodes, which may hold several nodes.
        /// </summary>
        public UltraTreeNode ActiveNode { get { return SelectedNode as UltraTreeNode; } set { SelectedNode = value; } }
        public UIElement UIElement
        {
            get { return new UIElement((p, t) => t == typeof(UltraTreeNode) ? GetNodeAt(p) : null); }
        }
        protected override void OnBeforeSelect(TreeViewCancelEventArgs e)
        {
            base.OnBeforeSelect(e);
            var a = new BeforeSelectEventArgs { Cancel = e.Cancel };
            BeforeSelect?.Invoke(this, a);
            e.Cancel = a.Cancel;
        }
        protected override void OnAfterSelect(TreeViewEventArgs e) { base.OnAfterSelect(e); AfterSelect?.Invoke(this, new SelectEventArgs()); }
        public void BeginInit() { }
        public void EndInit() { }
    }
}
