// Stand-in for Infragistics.Win.UltraWinTree: a tree of keyed nodes shown by a Windows Forms TreeView.
// Nodes are added by key and text, found by key without regard to case, and take their colours and
// font from the tree's Appearance and each node's Override.NodeAppearance.
using System;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Shared;

namespace Infragistics.Win.UltraWinTree
{
    public class Override
    {
        private readonly UltraTreeNode node;
        private Appearance nodeAppearance;
        internal Override(UltraTreeNode node) { this.node = node; }

        public Appearance NodeAppearance
        {
            get
            {
                if (nodeAppearance == null)
                {
                    nodeAppearance = new Appearance();
                    nodeAppearance.SubObjectPropChanged += (s, e) => node.ApplyAppearance();
                }
                return nodeAppearance;
            }
        }
    }

    public class UltraTreeNode : KeyedSubObjectBase
    {
        internal readonly TreeNode TreeNode;

        internal UltraTreeNode(string key, string text)
        {
            Key = key;
            TreeNode = new TreeNode(text) { Name = key, Tag = this };
            Nodes = new TreeNodesCollection(TreeNode.Nodes);
            Override = new Override(this);
        }

        public string Text { get => TreeNode.Text; set => TreeNode.Text = value; }
        public TreeNodesCollection Nodes { get; }
        public Override Override { get; }
        public UltraTreeNode Parent => TreeNode.Parent?.Tag as UltraTreeNode;

        public bool Expanded
        {
            get => TreeNode.IsExpanded;
            set { if (value) TreeNode.Expand(); else TreeNode.Collapse(); }
        }

        public bool Selected
        {
            // Selected works through the TreeView's single SelectedNode, the same value ActiveNode
            // reads and writes. Selecting a node therefore also makes it active, and deselecting
            // it clears the active node. In Infragistics, the active node and the selection are
            // kept apart, and several nodes can be selected.
            get => TreeNode.TreeView != null && TreeNode.TreeView.SelectedNode == TreeNode;
            set
            {
                if (TreeNode.TreeView == null) return;
                if (value) TreeNode.TreeView.SelectedNode = TreeNode;
                else if (Selected) TreeNode.TreeView.SelectedNode = null;
            }
        }

        internal void ApplyAppearance()
        {
            // Only the colours and font reach the TreeNode, so an Image set on the node appearance
            // is not shown. Infragistics draws that image beside the node text.
            var appearance = Override.NodeAppearance;
            if (!appearance.ForeColor.IsEmpty) TreeNode.ForeColor = appearance.ForeColor;
            if (!appearance.BackColor.IsEmpty) TreeNode.BackColor = appearance.BackColor;
            Font font = appearance.FontData.ToFont(TreeNode.TreeView?.Font);
            if (font != null) TreeNode.NodeFont = font;
        }
    }

    public class TreeNodesCollection : KeyedSubObjectsCollectionBase<UltraTreeNode>
    {
        private readonly TreeNodeCollection nodes;
        internal TreeNodesCollection(TreeNodeCollection nodes) { this.nodes = nodes; }

        public UltraTreeNode Add(string key, string text)
        {
            var node = new UltraTreeNode(key, text);
            nodes.Add(node.TreeNode);
            (node.TreeNode.TreeView?.Parent as UltraTree)?.ApplyAppearance();
            return InternalAdd(node);
        }

        public override void Clear()
        {
            nodes.Clear();
            base.Clear();
        }

        public override void Remove(UltraTreeNode node)
        {
            nodes.Remove(node.TreeNode);
            base.Remove(node);
        }
    }

    public class UltraTree : UltraControlBase
    {
        private readonly TreeView view = new TreeView { Dock = DockStyle.Fill, HideSelection = false, BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle };
        private Appearance appearance;
        private string appliedAppearance;

        public UltraTree()
        {
            Nodes = new TreeNodesCollection(view.Nodes);
            Controls.Add(view);
            view.DoubleClick += (s, e) => OnDoubleClick(e);
            view.Click += (s, e) => OnClick(e);
            view.MouseDown += (s, e) => OnMouseDown(e);
            view.MouseUp += (s, e) => OnMouseUp(e);
            view.KeyDown += (s, e) => OnKeyDown(e);
        }

        public TreeNodesCollection Nodes { get; }

        public UltraTreeNode ActiveNode
        {
            get => view.SelectedNode?.Tag as UltraTreeNode;
            set => view.SelectedNode = value?.TreeNode;
        }

        public UltraTreeNode GetNodeByKey(string key)
        {
            var found = view.Nodes.Find(key, true);
            return found.Length > 0 ? found[0].Tag as UltraTreeNode : null;
        }

        public UIElementBorderStyle BorderStyle
        {
            // Every style except None becomes one solid line, so a tree set to Dashed or Rounded4
            // reads back as Solid. Infragistics keeps the style it is given and draws it.
            get => view.BorderStyle == System.Windows.Forms.BorderStyle.None ? UIElementBorderStyle.None : UIElementBorderStyle.Solid;
            set => view.BorderStyle = value == UIElementBorderStyle.None ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle;
        }

        public Appearance Appearance
        {
            get
            {
                if (appearance == null) Appearance = new Appearance();
                return appearance;
            }
            set
            {
                if (appearance != null) appearance.SubObjectPropChanged -= OnAppearanceChanged;
                appearance = value;
                if (appearance != null) appearance.SubObjectPropChanged += OnAppearanceChanged;
                appliedAppearance = null;
                ApplyAppearance();
            }
        }

        private void OnAppearanceChanged(object sender, EventArgs e) { appliedAppearance = null; ApplyAppearance(); }

        /// <summary>Puts the tree's colours and font on the TreeView when they changed since last time.</summary>
        internal void ApplyAppearance()
        {
            if (appearance == null) return;
            var font = appearance.FontData;
            string state = $"{appearance.BackColor}|{appearance.ForeColor}|{font.Name}|{font.SizeInPoints}|{font.Bold}|{font.Italic}|{font.Underline}";
            if (state == appliedAppearance) return;
            appliedAppearance = state;
            // A TreeView cannot be see-through: a transparent colour shows the colour behind it.
            Color back = appearance.BackColor;
            if (back.A < 255 && !back.IsEmpty) back = Parent?.BackColor ?? Color.Empty;
            if (!back.IsEmpty && back.A == 255) view.BackColor = back;
            if (!appearance.ForeColor.IsEmpty) view.ForeColor = appearance.ForeColor;
            Font newFont = font.ToFont(view.Font);
            if (newFont != null) view.Font = newFont;
        }

        protected override void OnParentChanged(EventArgs e)
        {
            base.OnParentChanged(e);
            appliedAppearance = null;
            ApplyAppearance();
        }
    }
}
