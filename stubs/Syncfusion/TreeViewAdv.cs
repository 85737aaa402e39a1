// Stand-in for Syncfusion's TreeViewAdv, TreeViewAdvPopupControl, TreeViewAdvThemeStyle,
// StyleNamePair and StyleNamePairCollection (Syncfusion.Windows.Forms.Tools). TreeViewAdv hosts a
// WinForms TreeView with check boxes showing its TreeNodeAdv nodes: the user cannot check a
// disabled node or one without ShowCheckBox, and AfterCheck is raised after every change of a
// node's check, by the user or by code. The WinForms TreeView draws a box on every node, so nodes
// without ShowCheckBox show one too, but it ignores the user.
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Syncfusion.Windows.Forms.Tools
{
    public class TreeViewAdv : UserControl, ISupportInitialize
    {
        private readonly TreeView _tree = new TreeView { Dock = DockStyle.Fill, CheckBoxes = true, BorderStyle = BorderStyle.None };

        public TreeViewAdv()
        {
            Nodes = new TreeNodeAdvCollection(_tree.Nodes);
            _tree.BeforeCheck += (s, e) =>
            {
                var node = (TreeNodeAdv)e.Node.Tag;
                if (e.Action != TreeViewAction.Unknown && !(node.Enabled && node.ShowCheckBox)) e.Cancel = true;
            };
            _tree.AfterCheck += (s, e) => AfterCheck?.Invoke(this, new TreeNodeAdvEventArgs((TreeNodeAdv)e.Node.Tag));
            Controls.Add(_tree);
        }

        public event TreeNodeAdvEventHandler AfterCheck;

        public TreeNodeAdvCollection Nodes { get; }

        public int ItemHeight
        {
            get => _tree.ItemHeight;
            set => _tree.ItemHeight = value;
        }

        public ImageList LeftImageList
        {
            get => _tree.ImageList;
            set => _tree.ImageList = value;
        }

        public StyleNamePairCollection BaseStylePairs { get; } = new StyleNamePairCollection();
        public TreeViewAdvPopupControl HelpTextControl { get; } = new TreeViewAdvPopupControl();
        public TreeViewAdvPopupControl ToolTipControl { get; } = new TreeViewAdvPopupControl();
        public TreeViewAdvThemeStyle ThemeStyle { get; } = new TreeViewAdvThemeStyle();
        public Size BeforeTouchSize { get; set; }
        public Color InactiveSelectedNodeForeColor { get; set; }
        public Color SelectedNodeForeColor { get; set; }
        public Color MetroColor { get; set; }

        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>The tree's help-text and tool-tip popups; they are configured but never shown.</summary>
    public class TreeViewAdvPopupControl : Label
    {
        public string BaseThemeName { get; set; }
    }

    public class TreeViewAdvThemeStyle
    {
        public Color LineColor { get; set; }
        public TreeNodeAdvStyleInfo TreeNodeAdvStyle { get; } = new TreeNodeAdvStyleInfo();
    }

    public class StyleNamePair
    {
        public StyleNamePair(string name, TreeNodeAdvStyleInfo style)
        {
            Name = name;
            Style = style;
        }

        internal string Name { get; }
        internal TreeNodeAdvStyleInfo Style { get; }
    }

    public class StyleNamePairCollection
    {
        private readonly List<StyleNamePair> _pairs = new List<StyleNamePair>();

        public void AddRange(StyleNamePair[] pairs) => _pairs.AddRange(pairs);
    }
}
