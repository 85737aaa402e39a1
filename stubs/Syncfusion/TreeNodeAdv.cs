// Stand-in for Syncfusion's TreeNodeAdv, TreeNodeAdvCollection, TreeNodeAdvStyleInfo,
// TreeNodeAdvEventArgs and TreeNodeAdvEventHandler (Syncfusion.Windows.Forms.Tools). Each
// TreeNodeAdv wraps a WinForms TreeNode, shown by TreeViewAdv's inner TreeView; the TreeNode's
// Tag points back to its TreeNodeAdv, and TreeNodeAdv.Tag holds the caller's key.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Syncfusion.Windows.Forms.Tools
{
    public class TreeNodeAdv
    {
        internal readonly TreeNode Node = new TreeNode();
        private bool _enabled = true;
        private int[] _leftImageIndices = new int[0];

        public TreeNodeAdv()
        {
            Node.Tag = this;
            Nodes = new TreeNodeAdvCollection(Node.Nodes);
        }

        public TreeNodeAdvCollection Nodes { get; }
        public TreeNodeAdvStyleInfo ChildStyle { get; } = new TreeNodeAdvStyleInfo();
        public object Tag { get; set; }

        public string Text
        {
            get => Node.Text;
            set => Node.Text = value;
        }

        /// <summary>A disabled node is drawn grey, and TreeViewAdv refuses the user's checks on it.</summary>
        public bool Enabled
        {
            get => _enabled;
            set
            {
                _enabled = value;
                Node.ForeColor = value ? Color.Empty : SystemColors.GrayText;
            }
        }

        /// <summary>Setting a new value raises the tree's AfterCheck (once the node is in a tree).</summary>
        public bool Checked
        {
            get => Node.Checked;
            set { if (Node.Checked != value) Node.Checked = value; }
        }

        public CheckState CheckState
        {
            get => Checked ? CheckState.Checked : CheckState.Unchecked;
            set => Checked = value == CheckState.Checked;
        }

        public bool Expanded
        {
            get => Node.IsExpanded;
            set { if (value) Node.Expand(); else Node.Collapse(); }
        }

        /// <summary>The first index is the node's image in the tree's LeftImageList.</summary>
        public int[] LeftImageIndices
        {
            get => _leftImageIndices;
            set
            {
                _leftImageIndices = value;
                Node.ImageIndex = Node.SelectedImageIndex = value.Length > 0 ? value[0] : -1;
            }
        }

        public int[] RightImageIndices { get; set; }
        public bool ShowCheckBox { get; set; }
        public bool EnsureDefaultOptionedChild { get; set; }
        public bool MultiLine { get; set; }
        public bool Optioned { get; set; }
        public bool ShowLine { get; set; }
        public string HelpText { get; set; }
    }

    public class TreeNodeAdvCollection
    {
        private readonly TreeNodeCollection _nodes;

        internal TreeNodeAdvCollection(TreeNodeCollection nodes) => _nodes = nodes;

        public TreeNodeAdv this[int index] => (TreeNodeAdv)_nodes[index].Tag;

        public void AddRange(TreeNodeAdv[] nodes)
        {
            foreach (var node in nodes) _nodes.Add(node.Node);
        }
    }

    public class TreeNodeAdvStyleInfo
    {
        public int CheckBoxTickThickness { get; set; }
        public Color CheckColor { get; set; }
        public Color IntermediateCheckColor { get; set; }
        public Color OptionButtonColor { get; set; }
        public Color SelectedOptionButtonColor { get; set; }
        public Color TextColor { get; set; }
        public bool EnsureDefaultOptionedChild { get; set; }
        public bool ShowOptionButton { get; set; }
    }

    public class TreeNodeAdvEventArgs : EventArgs
    {
        public TreeNodeAdvEventArgs(TreeNodeAdv node) => Node = node;

        public TreeNodeAdv Node { get; }
    }

    public delegate void TreeNodeAdvEventHandler(object sender, TreeNodeAdvEventArgs e);
}
