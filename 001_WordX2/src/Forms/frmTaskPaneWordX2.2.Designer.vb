Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTaskPaneWordX2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim TreeNodeAdvStyleInfo2 As Syncfusion.Windows.Forms.Tools.TreeNodeAdvStyleInfo = New Syncfusion.Windows.Forms.Tools.TreeNodeAdvStyleInfo()
        Dim TreeNodeAdv1 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv2 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv3 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv4 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv5 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv16 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv17 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv18 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv19 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv20 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv6 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv7 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv8 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv9 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv10 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv11 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv12 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv13 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv14 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv15 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv21 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv22 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv23 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv24 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv25 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv26 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv27 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv28 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv29 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv30 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv31 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv32 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv33 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv34 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv35 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv36 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv37 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv38 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv39 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv40 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv41 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv42 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim TreeNodeAdv43 As Syncfusion.Windows.Forms.Tools.TreeNodeAdv = New Syncfusion.Windows.Forms.Tools.TreeNodeAdv()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTaskPaneWordX2))
        Me.tvWordX = New Syncfusion.Windows.Forms.Tools.TreeViewAdv()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btn_Export = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.cbo_SelectStyle = New Syncfusion.Windows.Forms.Tools.ComboBoxAdv()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.pb_SelectAllMatchingStyles = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.cbo_SetTableStyle = New Syncfusion.Windows.Forms.Tools.ComboBoxAdv()
        Me.pb_SelectAllMatchingTableStyles = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.nud_Indent = New Syncfusion.Windows.Forms.Tools.NumericUpDownExt()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btn_Templates = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.btn_Icons = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.btn_Options = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.btnClearTopic = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.btnClearMap = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        CType(Me.tvWordX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbo_SelectStyle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_SelectAllMatchingStyles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbo_SetTableStyle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_SelectAllMatchingTableStyles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nud_Indent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tvWordX
        '
        Me.tvWordX.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        TreeNodeAdvStyleInfo2.CheckBoxTickThickness = 1
        TreeNodeAdvStyleInfo2.CheckColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        TreeNodeAdvStyleInfo2.EnsureDefaultOptionedChild = True
        TreeNodeAdvStyleInfo2.IntermediateCheckColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        TreeNodeAdvStyleInfo2.OptionButtonColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        TreeNodeAdvStyleInfo2.SelectedOptionButtonColor = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer))
        TreeNodeAdvStyleInfo2.ShowOptionButton = False
        TreeNodeAdvStyleInfo2.TextColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.tvWordX.BaseStylePairs.AddRange(New Syncfusion.Windows.Forms.Tools.StyleNamePair() {New Syncfusion.Windows.Forms.Tools.StyleNamePair("Standard", TreeNodeAdvStyleInfo2)})
        Me.tvWordX.BeforeTouchSize = New System.Drawing.Size(384, 619)
        Me.tvWordX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tvWordX.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.tvWordX.HelpTextControl.BaseThemeName = Nothing
        Me.tvWordX.HelpTextControl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tvWordX.HelpTextControl.Location = New System.Drawing.Point(0, 0)
        Me.tvWordX.HelpTextControl.Name = "helpText"
        Me.tvWordX.HelpTextControl.Size = New System.Drawing.Size(63, 19)
        Me.tvWordX.HelpTextControl.TabIndex = 0
        Me.tvWordX.HelpTextControl.Text = "help text"
        Me.tvWordX.InactiveSelectedNodeForeColor = System.Drawing.SystemColors.ControlText
        Me.tvWordX.ItemHeight = 20
        Me.tvWordX.LeftImageList = Me.ImageList1
        Me.tvWordX.Location = New System.Drawing.Point(15, 257)
        Me.tvWordX.MetroColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.tvWordX.Name = "tvWordX"
        TreeNodeAdv1.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv1.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv1.EnsureDefaultOptionedChild = True
        TreeNodeAdv1.Expanded = True
        TreeNodeAdv1.HelpText = ""
        TreeNodeAdv1.LeftImageIndices = New Integer() {19}
        TreeNodeAdv1.MultiLine = True
        TreeNodeAdv2.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv2.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv2.Enabled = True
        TreeNodeAdv2.EnsureDefaultOptionedChild = True
        TreeNodeAdv2.HelpText = ""
        TreeNodeAdv2.LeftImageIndices = New Integer() {1}
        TreeNodeAdv2.MultiLine = True
        TreeNodeAdv2.Optioned = True
        TreeNodeAdv2.ShowCheckBox = True
        TreeNodeAdv2.ShowLine = True
        TreeNodeAdv2.Tag = "DocumentTitle"
        TreeNodeAdv2.Text = "Document Title"
        TreeNodeAdv3.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv3.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv3.Enabled = True
        TreeNodeAdv3.EnsureDefaultOptionedChild = True
        TreeNodeAdv3.LeftImageIndices = New Integer() {3}
        TreeNodeAdv3.MultiLine = True
        TreeNodeAdv3.ShowCheckBox = True
        TreeNodeAdv3.ShowLine = True
        TreeNodeAdv3.Tag = "TableOfContents"
        TreeNodeAdv3.Text = "Table of Contents"
        TreeNodeAdv4.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv4.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv4.Enabled = True
        TreeNodeAdv4.EnsureDefaultOptionedChild = True
        TreeNodeAdv4.LeftImageIndices = New Integer() {2}
        TreeNodeAdv4.MultiLine = True
        TreeNodeAdv4.RightImageIndices = New Integer() {24}
        TreeNodeAdv4.ShowCheckBox = True
        TreeNodeAdv4.ShowLine = True
        TreeNodeAdv4.Tag = "MapImage"
        TreeNodeAdv4.Text = "Map Image"
        TreeNodeAdv5.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv5.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv5.EnsureDefaultOptionedChild = True
        TreeNodeAdv5.LeftImageIndices = New Integer() {21}
        TreeNodeAdv5.MultiLine = True
        TreeNodeAdv5.ShowCheckBox = True
        TreeNodeAdv5.ShowLine = True
        TreeNodeAdv5.Tag = "MapOveridesWordStyle"
        TreeNodeAdv5.Text = "Topic Style Overrides Template"
        TreeNodeAdv16.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv16.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv16.EnsureDefaultOptionedChild = True
        TreeNodeAdv16.LeftImageIndices = New Integer() {24}
        TreeNodeAdv16.MultiLine = True
        TreeNodeAdv16.RightImageIndices = New Integer(-1) {}
        TreeNodeAdv16.ShowCheckBox = True
        TreeNodeAdv16.ShowLine = True
        TreeNodeAdv16.Tag = "FloatingTopicAppendix"
        TreeNodeAdv16.Text = "Create Appendix for Floating Topics"
        TreeNodeAdv1.Nodes.AddRange(New Syncfusion.Windows.Forms.Tools.TreeNodeAdv() {TreeNodeAdv2, TreeNodeAdv3, TreeNodeAdv4, TreeNodeAdv5, TreeNodeAdv16})
        TreeNodeAdv1.ShowLine = True
        TreeNodeAdv1.Text = "Current Map Export Options"
        TreeNodeAdv17.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv17.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv17.EnsureDefaultOptionedChild = True
        TreeNodeAdv17.Expanded = True
        TreeNodeAdv17.LeftImageIndices = New Integer() {4}
        TreeNodeAdv17.MultiLine = True
        TreeNodeAdv18.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv18.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv18.Enabled = True
        TreeNodeAdv18.EnsureDefaultOptionedChild = True
        TreeNodeAdv18.LeftImageIndices = New Integer() {5}
        TreeNodeAdv18.MultiLine = True
        TreeNodeAdv18.Optioned = True
        TreeNodeAdv18.ShowCheckBox = True
        TreeNodeAdv18.ShowLine = True
        TreeNodeAdv18.Tag = "Include"
        TreeNodeAdv18.Text = "Include in Export"
        TreeNodeAdv19.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv19.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv19.Enabled = True
        TreeNodeAdv19.EnsureDefaultOptionedChild = True
        TreeNodeAdv19.LeftImageIndices = New Integer() {6}
        TreeNodeAdv19.MultiLine = True
        TreeNodeAdv19.ShowCheckBox = True
        TreeNodeAdv19.ShowLine = True
        TreeNodeAdv19.Tag = "NewPage"
        TreeNodeAdv19.Text = "Insert New Page"
        TreeNodeAdv20.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv20.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv20.Enabled = True
        TreeNodeAdv20.EnsureDefaultOptionedChild = True
        TreeNodeAdv20.LeftImageIndices = New Integer() {7}
        TreeNodeAdv20.MultiLine = True
        TreeNodeAdv20.ShowCheckBox = True
        TreeNodeAdv20.ShowLine = True
        TreeNodeAdv20.Tag = "Notes"
        TreeNodeAdv20.Text = "Notes"
        TreeNodeAdv6.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv6.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv6.Enabled = True
        TreeNodeAdv6.EnsureDefaultOptionedChild = True
        TreeNodeAdv6.Expanded = True
        TreeNodeAdv6.LeftImageIndices = New Integer() {8}
        TreeNodeAdv6.MultiLine = True
        TreeNodeAdv6.ShowCheckBox = True
        TreeNodeAdv6.ShowLine = True
        TreeNodeAdv6.Tag = "TaskInformation"
        TreeNodeAdv6.Text = "Task Information"
        TreeNodeAdv7.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv7.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv7.Enabled = True
        TreeNodeAdv7.EnsureDefaultOptionedChild = True
        TreeNodeAdv7.Expanded = True
        TreeNodeAdv7.LeftImageIndices = New Integer() {9}
        TreeNodeAdv7.MultiLine = True
        TreeNodeAdv7.ShowCheckBox = True
        TreeNodeAdv7.ShowLine = True
        TreeNodeAdv7.Tag = "Image"
        TreeNodeAdv7.Text = "Image"
        TreeNodeAdv8.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv8.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv8.Enabled = True
        TreeNodeAdv8.EnsureDefaultOptionedChild = True
        TreeNodeAdv8.LeftImageIndices = New Integer() {10}
        TreeNodeAdv8.MultiLine = True
        TreeNodeAdv8.ShowCheckBox = True
        TreeNodeAdv8.ShowLine = True
        TreeNodeAdv8.Tag = "Hyperlinks"
        TreeNodeAdv8.Text = "Hyperlink(s)"
        TreeNodeAdv9.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv9.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv9.Enabled = True
        TreeNodeAdv9.EnsureDefaultOptionedChild = True
        TreeNodeAdv9.LeftImageIndices = New Integer() {11}
        TreeNodeAdv9.MultiLine = True
        TreeNodeAdv9.ShowCheckBox = True
        TreeNodeAdv9.ShowLine = True
        TreeNodeAdv9.Tag = "Attachments"
        TreeNodeAdv9.Text = "Attachment(s)"
        TreeNodeAdv10.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv10.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv10.Enabled = True
        TreeNodeAdv10.EnsureDefaultOptionedChild = True
        TreeNodeAdv10.LeftImageIndices = New Integer() {12}
        TreeNodeAdv10.MultiLine = True
        TreeNodeAdv10.ShowCheckBox = True
        TreeNodeAdv10.ShowLine = True
        TreeNodeAdv10.Tag = "Relationships"
        TreeNodeAdv10.Text = "Relationships"
        TreeNodeAdv11.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv11.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv11.Enabled = True
        TreeNodeAdv11.EnsureDefaultOptionedChild = True
        TreeNodeAdv11.HelpText = ""
        TreeNodeAdv11.LeftImageIndices = New Integer() {13}
        TreeNodeAdv11.MultiLine = True
        TreeNodeAdv11.ShowCheckBox = True
        TreeNodeAdv11.ShowLine = True
        TreeNodeAdv11.Tag = "Properties"
        TreeNodeAdv11.Text = "Properties"
        TreeNodeAdv12.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv12.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv12.Enabled = True
        TreeNodeAdv12.EnsureDefaultOptionedChild = True
        TreeNodeAdv12.LeftImageIndices = New Integer() {14}
        TreeNodeAdv12.MultiLine = True
        TreeNodeAdv12.ShowCheckBox = True
        TreeNodeAdv12.ShowLine = True
        TreeNodeAdv12.Tag = "Spreadsheet"
        TreeNodeAdv12.Text = "Spreadsheet"
        TreeNodeAdv13.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv13.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv13.Enabled = True
        TreeNodeAdv13.EnsureDefaultOptionedChild = True
        TreeNodeAdv13.LeftImageIndices = New Integer() {15}
        TreeNodeAdv13.MultiLine = True
        TreeNodeAdv13.ShowCheckBox = True
        TreeNodeAdv13.ShowLine = True
        TreeNodeAdv13.Tag = "RowHeaders"
        TreeNodeAdv13.Text = "Row Headers"
        TreeNodeAdv14.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv14.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv14.Enabled = True
        TreeNodeAdv14.EnsureDefaultOptionedChild = True
        TreeNodeAdv14.LeftImageIndices = New Integer() {16}
        TreeNodeAdv14.MultiLine = True
        TreeNodeAdv14.ShowCheckBox = True
        TreeNodeAdv14.ShowLine = True
        TreeNodeAdv14.Tag = "ColumnHeaders"
        TreeNodeAdv14.Text = "Column Headers"
        TreeNodeAdv15.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv15.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv15.EnsureDefaultOptionedChild = True
        TreeNodeAdv15.LeftImageIndices = New Integer() {18}
        TreeNodeAdv15.MultiLine = True
        TreeNodeAdv15.ShowCheckBox = True
        TreeNodeAdv15.ShowLine = True
        TreeNodeAdv15.Tag = "CallOut"
        TreeNodeAdv15.Text = "Call Out"
        TreeNodeAdv21.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv21.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv21.EnsureDefaultOptionedChild = True
        TreeNodeAdv21.LeftImageIndices = New Integer() {20}
        TreeNodeAdv21.MultiLine = True
        TreeNodeAdv21.ShowCheckBox = True
        TreeNodeAdv21.ShowLine = True
        TreeNodeAdv21.Tag = "ReviewComments"
        TreeNodeAdv21.Text = "Review Comments"
        TreeNodeAdv22.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv22.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv22.EnsureDefaultOptionedChild = True
        TreeNodeAdv22.Expanded = True
        TreeNodeAdv22.LeftImageIndices = New Integer() {22}
        TreeNodeAdv22.MultiLine = True
        TreeNodeAdv22.ShowCheckBox = True
        TreeNodeAdv22.ShowLine = True
        TreeNodeAdv22.Tag = "StandardIcons"
        TreeNodeAdv22.Text = "User Icons"
        TreeNodeAdv23.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv23.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv23.EnsureDefaultOptionedChild = True
        TreeNodeAdv23.LeftImageIndices = New Integer() {23}
        TreeNodeAdv23.MultiLine = True
        TreeNodeAdv23.ShowCheckBox = True
        TreeNodeAdv23.ShowLine = True
        TreeNodeAdv23.Tag = "TaskIcons"
        TreeNodeAdv23.Text = "Task Icons"
        TreeNodeAdv17.Nodes.AddRange(New Syncfusion.Windows.Forms.Tools.TreeNodeAdv() {TreeNodeAdv18, TreeNodeAdv19, TreeNodeAdv20, TreeNodeAdv6, TreeNodeAdv7, TreeNodeAdv8, TreeNodeAdv9, TreeNodeAdv10, TreeNodeAdv11, TreeNodeAdv12, TreeNodeAdv13, TreeNodeAdv14, TreeNodeAdv15, TreeNodeAdv21, TreeNodeAdv22, TreeNodeAdv23})
        TreeNodeAdv17.ShowLine = True
        TreeNodeAdv17.Text = "Selected Topic Export Options"
        TreeNodeAdv24.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv24.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv24.Enabled = True
        TreeNodeAdv24.EnsureDefaultOptionedChild = True
        TreeNodeAdv24.LeftImageIndices = New Integer() {17}
        TreeNodeAdv24.MultiLine = True
        TreeNodeAdv25.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv25.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv25.EnsureDefaultOptionedChild = True
        TreeNodeAdv25.LeftImageIndices = New Integer() {1}
        TreeNodeAdv25.MultiLine = True
        TreeNodeAdv25.Optioned = True
        TreeNodeAdv25.ShowCheckBox = True
        TreeNodeAdv25.ShowLine = True
        TreeNodeAdv25.Tag = "DocumentTitleD"
        TreeNodeAdv25.Text = "Document Title"
        TreeNodeAdv26.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv26.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv26.EnsureDefaultOptionedChild = True
        TreeNodeAdv26.LeftImageIndices = New Integer() {3}
        TreeNodeAdv26.MultiLine = True
        TreeNodeAdv26.ShowCheckBox = True
        TreeNodeAdv26.ShowLine = True
        TreeNodeAdv26.Tag = "TableOfContentsD"
        TreeNodeAdv26.Text = "Table of Contents"
        TreeNodeAdv27.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv27.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv27.EnsureDefaultOptionedChild = True
        TreeNodeAdv27.LeftImageIndices = New Integer() {2}
        TreeNodeAdv27.MultiLine = True
        TreeNodeAdv27.ShowCheckBox = True
        TreeNodeAdv27.ShowLine = True
        TreeNodeAdv27.Tag = "MapImageD"
        TreeNodeAdv27.Text = "Map Image"
        TreeNodeAdv28.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv28.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv28.EnsureDefaultOptionedChild = True
        TreeNodeAdv28.LeftImageIndices = New Integer() {21}
        TreeNodeAdv28.MultiLine = True
        TreeNodeAdv28.ShowCheckBox = True
        TreeNodeAdv28.ShowLine = True
        TreeNodeAdv28.Tag = "MapStyleOverRideD"
        TreeNodeAdv28.Text = "Topic Style Overrides Template"
        TreeNodeAdv29.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv29.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv29.EnsureDefaultOptionedChild = True
        TreeNodeAdv29.LeftImageIndices = New Integer() {24}
        TreeNodeAdv29.MultiLine = True
        TreeNodeAdv29.ShowCheckBox = True
        TreeNodeAdv29.ShowLine = True
        TreeNodeAdv29.Tag = "FloatingTopicAppendixD"
        TreeNodeAdv29.Text = "Create Appendix for Floating Topics"
        TreeNodeAdv30.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv30.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv30.EnsureDefaultOptionedChild = True
        TreeNodeAdv30.LeftImageIndices = New Integer() {7}
        TreeNodeAdv30.MultiLine = True
        TreeNodeAdv30.ShowCheckBox = True
        TreeNodeAdv30.ShowLine = True
        TreeNodeAdv30.Tag = "NotesD"
        TreeNodeAdv30.Text = "Notes"
        TreeNodeAdv31.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv31.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv31.EnsureDefaultOptionedChild = True
        TreeNodeAdv31.LeftImageIndices = New Integer() {8}
        TreeNodeAdv31.MultiLine = True
        TreeNodeAdv31.ShowCheckBox = True
        TreeNodeAdv31.ShowLine = True
        TreeNodeAdv31.Tag = "TaskInformationD"
        TreeNodeAdv31.Text = "Task Information"
        TreeNodeAdv32.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv32.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv32.EnsureDefaultOptionedChild = True
        TreeNodeAdv32.LeftImageIndices = New Integer() {9}
        TreeNodeAdv32.MultiLine = True
        TreeNodeAdv32.ShowCheckBox = True
        TreeNodeAdv32.ShowLine = True
        TreeNodeAdv32.Tag = "ImageD"
        TreeNodeAdv32.Text = "Image"
        TreeNodeAdv33.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv33.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv33.EnsureDefaultOptionedChild = True
        TreeNodeAdv33.LeftImageIndices = New Integer() {10}
        TreeNodeAdv33.MultiLine = True
        TreeNodeAdv33.ShowCheckBox = True
        TreeNodeAdv33.ShowLine = True
        TreeNodeAdv33.Tag = "HyperlinksD"
        TreeNodeAdv33.Text = "Hyperlink(s)"
        TreeNodeAdv34.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv34.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv34.EnsureDefaultOptionedChild = True
        TreeNodeAdv34.LeftImageIndices = New Integer() {11}
        TreeNodeAdv34.MultiLine = True
        TreeNodeAdv34.ShowCheckBox = True
        TreeNodeAdv34.ShowLine = True
        TreeNodeAdv34.Tag = "AttachmentsD"
        TreeNodeAdv34.Text = "Attachment(s)"
        TreeNodeAdv35.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv35.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv35.EnsureDefaultOptionedChild = True
        TreeNodeAdv35.LeftImageIndices = New Integer() {12}
        TreeNodeAdv35.MultiLine = True
        TreeNodeAdv35.ShowCheckBox = True
        TreeNodeAdv35.ShowLine = True
        TreeNodeAdv35.Tag = "RelationshipsD"
        TreeNodeAdv35.Text = "Relationships"
        TreeNodeAdv36.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv36.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv36.EnsureDefaultOptionedChild = True
        TreeNodeAdv36.LeftImageIndices = New Integer() {13}
        TreeNodeAdv36.MultiLine = True
        TreeNodeAdv36.ShowCheckBox = True
        TreeNodeAdv36.ShowLine = True
        TreeNodeAdv36.Tag = "PropertiesD"
        TreeNodeAdv36.Text = "Properties"
        TreeNodeAdv37.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv37.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv37.EnsureDefaultOptionedChild = True
        TreeNodeAdv37.LeftImageIndices = New Integer() {14}
        TreeNodeAdv37.MultiLine = True
        TreeNodeAdv37.ShowCheckBox = True
        TreeNodeAdv37.ShowLine = True
        TreeNodeAdv37.Tag = "SpreadsheetD"
        TreeNodeAdv37.Text = "Spreadsheet"
        TreeNodeAdv38.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv38.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv38.EnsureDefaultOptionedChild = True
        TreeNodeAdv38.LeftImageIndices = New Integer() {15}
        TreeNodeAdv38.MultiLine = True
        TreeNodeAdv38.ShowCheckBox = True
        TreeNodeAdv38.ShowLine = True
        TreeNodeAdv38.Tag = "RowHeadersD"
        TreeNodeAdv38.Text = "Row Headers"
        TreeNodeAdv39.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv39.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv39.EnsureDefaultOptionedChild = True
        TreeNodeAdv39.LeftImageIndices = New Integer() {16}
        TreeNodeAdv39.MultiLine = True
        TreeNodeAdv39.ShowCheckBox = True
        TreeNodeAdv39.ShowLine = True
        TreeNodeAdv39.Tag = "ColumnHeadersD"
        TreeNodeAdv39.Text = "Column Headers"
        TreeNodeAdv40.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv40.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv40.EnsureDefaultOptionedChild = True
        TreeNodeAdv40.LeftImageIndices = New Integer() {18}
        TreeNodeAdv40.MultiLine = True
        TreeNodeAdv40.ShowCheckBox = True
        TreeNodeAdv40.ShowLine = True
        TreeNodeAdv40.Tag = "CallOutsD"
        TreeNodeAdv40.Text = "Call Outs"
        TreeNodeAdv41.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv41.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv41.EnsureDefaultOptionedChild = True
        TreeNodeAdv41.Expanded = True
        TreeNodeAdv41.LeftImageIndices = New Integer() {20}
        TreeNodeAdv41.MultiLine = True
        TreeNodeAdv41.ShowCheckBox = True
        TreeNodeAdv41.ShowLine = True
        TreeNodeAdv41.Tag = "ReviewCommentsD"
        TreeNodeAdv41.Text = "Review Comments"
        TreeNodeAdv42.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv42.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv42.EnsureDefaultOptionedChild = True
        TreeNodeAdv42.LeftImageIndices = New Integer() {22}
        TreeNodeAdv42.MultiLine = True
        TreeNodeAdv42.ShowCheckBox = True
        TreeNodeAdv42.ShowLine = True
        TreeNodeAdv42.Tag = "StandardIconsD"
        TreeNodeAdv42.Text = "User Icons"
        TreeNodeAdv43.ChildStyle.CheckBoxTickThickness = 0
        TreeNodeAdv43.ChildStyle.EnsureDefaultOptionedChild = True
        TreeNodeAdv43.EnsureDefaultOptionedChild = True
        TreeNodeAdv43.LeftImageIndices = New Integer() {23}
        TreeNodeAdv43.MultiLine = True
        TreeNodeAdv43.RightImageIndices = New Integer(-1) {}
        TreeNodeAdv43.ShowCheckBox = True
        TreeNodeAdv43.ShowLine = True
        TreeNodeAdv43.Tag = "TaskIconsD"
        TreeNodeAdv43.Text = "Task Icons"
        TreeNodeAdv24.Nodes.AddRange(New Syncfusion.Windows.Forms.Tools.TreeNodeAdv() {TreeNodeAdv25, TreeNodeAdv26, TreeNodeAdv27, TreeNodeAdv28, TreeNodeAdv29, TreeNodeAdv30, TreeNodeAdv31, TreeNodeAdv32, TreeNodeAdv33, TreeNodeAdv34, TreeNodeAdv35, TreeNodeAdv36, TreeNodeAdv37, TreeNodeAdv38, TreeNodeAdv39, TreeNodeAdv40, TreeNodeAdv41, TreeNodeAdv42, TreeNodeAdv43})
        TreeNodeAdv24.ShowCheckBox = True
        TreeNodeAdv24.ShowLine = True
        TreeNodeAdv24.Tag = "DefaultExportOptions"
        TreeNodeAdv24.Text = "Default Export Options"
        Me.tvWordX.Nodes.AddRange(New Syncfusion.Windows.Forms.Tools.TreeNodeAdv() {TreeNodeAdv1, TreeNodeAdv17, TreeNodeAdv24})
        Me.tvWordX.SelectedNodeForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.tvWordX.Size = New System.Drawing.Size(384, 619)
        Me.tvWordX.TabIndex = 0
        Me.tvWordX.Text = "tvWordX"
        Me.tvWordX.ThemeStyle.LineColor = System.Drawing.Color.FromArgb(CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.tvWordX.ThemeStyle.TreeNodeAdvStyle.CheckBoxTickThickness = 0
        Me.tvWordX.ThemeStyle.TreeNodeAdvStyle.CheckColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.tvWordX.ThemeStyle.TreeNodeAdvStyle.EnsureDefaultOptionedChild = True
        Me.tvWordX.ThemeStyle.TreeNodeAdvStyle.IntermediateCheckColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.tvWordX.ThemeStyle.TreeNodeAdvStyle.OptionButtonColor = System.Drawing.Color.FromArgb(CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer), CType(CType(109, Byte), Integer))
        Me.tvWordX.ThemeStyle.TreeNodeAdvStyle.SelectedOptionButtonColor = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer))
        Me.tvWordX.ToolTipControl.BackColor = System.Drawing.SystemColors.Info
        Me.tvWordX.ToolTipControl.BaseThemeName = Nothing
        Me.tvWordX.ToolTipControl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tvWordX.ToolTipControl.Location = New System.Drawing.Point(0, 0)
        Me.tvWordX.ToolTipControl.Name = "toolTip"
        Me.tvWordX.ToolTipControl.Size = New System.Drawing.Size(53, 19)
        Me.tvWordX.ToolTipControl.TabIndex = 1
        Me.tvWordX.ToolTipControl.Text = "toolTip"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Map-Image-Large.png")
        Me.ImageList1.Images.SetKeyName(1, "Title-Small.png")
        Me.ImageList1.Images.SetKeyName(2, "Map-Image-Small.png")
        Me.ImageList1.Images.SetKeyName(3, "TOC-Small.png")
        Me.ImageList1.Images.SetKeyName(4, "Topic-Style-Small.png")
        Me.ImageList1.Images.SetKeyName(5, "Include-Small.png")
        Me.ImageList1.Images.SetKeyName(6, "PageBreak.png")
        Me.ImageList1.Images.SetKeyName(7, "Notes-Small.png")
        Me.ImageList1.Images.SetKeyName(8, "Task-Info-Small.png")
        Me.ImageList1.Images.SetKeyName(9, "Images-Small.png")
        Me.ImageList1.Images.SetKeyName(10, "Hyperlinks-Small.png")
        Me.ImageList1.Images.SetKeyName(11, "Attachments-Small.png")
        Me.ImageList1.Images.SetKeyName(12, "Relationship-Small.png")
        Me.ImageList1.Images.SetKeyName(13, "Properties-Small.png")
        Me.ImageList1.Images.SetKeyName(14, "Spreadsheet-Small.png")
        Me.ImageList1.Images.SetKeyName(15, "RowHeaders.png")
        Me.ImageList1.Images.SetKeyName(16, "ColumnHeaders.png")
        Me.ImageList1.Images.SetKeyName(17, "UseDefaults.png")
        Me.ImageList1.Images.SetKeyName(18, "Hint.png")
        Me.ImageList1.Images.SetKeyName(19, "Map_Options.png")
        Me.ImageList1.Images.SetKeyName(20, "Review_Comment.png")
        Me.ImageList1.Images.SetKeyName(21, "Overide_Word.png")
        Me.ImageList1.Images.SetKeyName(22, "flag-red.ico")
        Me.ImageList1.Images.SetKeyName(23, "P1.png")
        Me.ImageList1.Images.SetKeyName(24, "Appendix.png")
        '
        'btn_Export
        '
        Me.btn_Export.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Export.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.btn_Export.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.btn_Export.BeforeTouchSize = New System.Drawing.Size(183, 37)
        Me.btn_Export.Enabled = False
        Me.btn_Export.ForeColor = System.Drawing.Color.White
        Me.btn_Export.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_Export.Location = New System.Drawing.Point(17, 15)
        Me.btn_Export.MetroColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.btn_Export.Name = "btn_Export"
        Me.btn_Export.Size = New System.Drawing.Size(183, 37)
        Me.btn_Export.TabIndex = 1
        Me.btn_Export.Text = "Export Map to Word"
        Me.btn_Export.ThemeName = "Metro"
        Me.ToolTip1.SetToolTip(Me.btn_Export, "Export the current Map to Word")
        Me.btn_Export.UseVisualStyle = True
        '
        'cbo_SelectStyle
        '
        Me.cbo_SelectStyle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo_SelectStyle.BackColor = System.Drawing.Color.White
        Me.cbo_SelectStyle.BeforeTouchSize = New System.Drawing.Size(322, 23)
        Me.cbo_SelectStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_SelectStyle.Location = New System.Drawing.Point(47, 122)
        Me.cbo_SelectStyle.Name = "cbo_SelectStyle"
        Me.cbo_SelectStyle.Size = New System.Drawing.Size(322, 23)
        Me.cbo_SelectStyle.Sorted = True
        Me.cbo_SelectStyle.Style = Syncfusion.Windows.Forms.VisualStyle.Metro
        Me.cbo_SelectStyle.TabIndex = 4
        Me.cbo_SelectStyle.Text = "Set Topic Style"
        Me.cbo_SelectStyle.ThemeName = "Metro"
        Me.ToolTip1.SetToolTip(Me.cbo_SelectStyle, "Set the style for the selected Topic")
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.WordX2.My.Resources.Resources.Topic_Style_Small
        Me.PictureBox1.Location = New System.Drawing.Point(17, 122)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = False
        '
        'pb_SelectAllMatchingStyles
        '
        Me.pb_SelectAllMatchingStyles.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pb_SelectAllMatchingStyles.Enabled = False
        Me.pb_SelectAllMatchingStyles.Image = Global.WordX2.My.Resources.Resources.select_all
        Me.pb_SelectAllMatchingStyles.Location = New System.Drawing.Point(377, 123)
        Me.pb_SelectAllMatchingStyles.Name = "pb_SelectAllMatchingStyles"
        Me.pb_SelectAllMatchingStyles.Size = New System.Drawing.Size(16, 16)
        Me.pb_SelectAllMatchingStyles.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_SelectAllMatchingStyles.TabIndex = 6
        Me.pb_SelectAllMatchingStyles.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pb_SelectAllMatchingStyles, "Select all visible Topics that use this style")
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = Global.WordX2.My.Resources.Resources.Table_Style_Small
        Me.PictureBox3.Location = New System.Drawing.Point(17, 155)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 7
        Me.PictureBox3.TabStop = False
        '
        'cbo_SetTableStyle
        '
        Me.cbo_SetTableStyle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbo_SetTableStyle.BackColor = System.Drawing.Color.White
        Me.cbo_SetTableStyle.BeforeTouchSize = New System.Drawing.Size(322, 23)
        Me.cbo_SetTableStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_SetTableStyle.Location = New System.Drawing.Point(47, 155)
        Me.cbo_SetTableStyle.Name = "cbo_SetTableStyle"
        Me.cbo_SetTableStyle.Size = New System.Drawing.Size(322, 23)
        Me.cbo_SetTableStyle.Sorted = True
        Me.cbo_SetTableStyle.Style = Syncfusion.Windows.Forms.VisualStyle.Metro
        Me.cbo_SetTableStyle.TabIndex = 8
        Me.cbo_SetTableStyle.Text = "Set Table Style"
        Me.cbo_SetTableStyle.ThemeName = "Metro"
        Me.ToolTip1.SetToolTip(Me.cbo_SetTableStyle, "Set the Table style for the selected Topic")
        '
        'pb_SelectAllMatchingTableStyles
        '
        Me.pb_SelectAllMatchingTableStyles.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pb_SelectAllMatchingTableStyles.Enabled = False
        Me.pb_SelectAllMatchingTableStyles.Image = Global.WordX2.My.Resources.Resources.select_all
        Me.pb_SelectAllMatchingTableStyles.Location = New System.Drawing.Point(377, 158)
        Me.pb_SelectAllMatchingTableStyles.Name = "pb_SelectAllMatchingTableStyles"
        Me.pb_SelectAllMatchingTableStyles.Size = New System.Drawing.Size(16, 16)
        Me.pb_SelectAllMatchingTableStyles.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_SelectAllMatchingTableStyles.TabIndex = 9
        Me.pb_SelectAllMatchingTableStyles.TabStop = False
        Me.ToolTip1.SetToolTip(Me.pb_SelectAllMatchingTableStyles, "Select all visible Topics that use this Table style")
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = Global.WordX2.My.Resources.Resources.Indent_Small
        Me.PictureBox5.Location = New System.Drawing.Point(17, 187)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox5.TabIndex = 10
        Me.PictureBox5.TabStop = False
        '
        'nud_Indent
        '
        Me.nud_Indent.BeforeTouchSize = New System.Drawing.Size(54, 22)
        Me.nud_Indent.BorderColor = System.Drawing.Color.FromArgb(CType(CType(209, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(212, Byte), Integer))
        Me.nud_Indent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nud_Indent.Location = New System.Drawing.Point(128, 187)
        Me.nud_Indent.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nud_Indent.Name = "nud_Indent"
        Me.nud_Indent.Size = New System.Drawing.Size(54, 22)
        Me.nud_Indent.TabIndex = 11
        Me.nud_Indent.ThemeName = "Metro"
        Me.ToolTip1.SetToolTip(Me.nud_Indent, "Set the Indent value for the selected Topic(s)")
        Me.nud_Indent.VisualStyle = Syncfusion.Windows.Forms.VisualStyle.Metro
        '
        'ToolTip1
        '
        Me.ToolTip1.ShowAlways = True
        Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTip1.ToolTipTitle = "WordX2 Tip"
        '
        'btn_Templates
        '
        Me.btn_Templates.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Templates.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.btn_Templates.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.btn_Templates.BeforeTouchSize = New System.Drawing.Size(183, 37)
        Me.btn_Templates.ForeColor = System.Drawing.Color.White
        Me.btn_Templates.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_Templates.Location = New System.Drawing.Point(17, 58)
        Me.btn_Templates.MetroColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.btn_Templates.Name = "btn_Templates"
        Me.btn_Templates.Size = New System.Drawing.Size(183, 37)
        Me.btn_Templates.TabIndex = 12
        Me.btn_Templates.Text = "Apply/Manage Templates"
        Me.btn_Templates.ThemeName = "Metro"
        Me.ToolTip1.SetToolTip(Me.btn_Templates, "Apply & manage current Word templates.")
        Me.btn_Templates.UseVisualStyle = True
        '
        'btn_Icons
        '
        Me.btn_Icons.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Icons.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.btn_Icons.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.btn_Icons.BeforeTouchSize = New System.Drawing.Size(92, 37)
        Me.btn_Icons.ForeColor = System.Drawing.Color.White
        Me.btn_Icons.Location = New System.Drawing.Point(208, 58)
        Me.btn_Icons.MetroColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.btn_Icons.Name = "btn_Icons"
        Me.btn_Icons.Size = New System.Drawing.Size(92, 37)
        Me.btn_Icons.TabIndex = 16
        Me.btn_Icons.Text = "Icons On"
        Me.btn_Icons.ThemeName = "Metro"
        Me.ToolTip1.SetToolTip(Me.btn_Icons, "Toggle the WordX2 Topic icons on/off")
        Me.btn_Icons.UseVisualStyle = True
        '
        'btn_Options
        '
        Me.btn_Options.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Options.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.btn_Options.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.btn_Options.BeforeTouchSize = New System.Drawing.Size(92, 37)
        Me.btn_Options.ForeColor = System.Drawing.Color.White
        Me.btn_Options.Location = New System.Drawing.Point(308, 58)
        Me.btn_Options.MetroColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.btn_Options.Name = "btn_Options"
        Me.btn_Options.Size = New System.Drawing.Size(92, 37)
        Me.btn_Options.TabIndex = 19
        Me.btn_Options.Text = "Options"
        Me.btn_Options.ThemeName = "Metro"
        Me.ToolTip1.SetToolTip(Me.btn_Options, "View and select WordX2 options.")
        Me.btn_Options.UseVisualStyle = True
        '
        'btnClearTopic
        '
        Me.btnClearTopic.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClearTopic.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.btnClearTopic.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.btnClearTopic.BeforeTouchSize = New System.Drawing.Size(92, 37)
        Me.btnClearTopic.Enabled = False
        Me.btnClearTopic.ForeColor = System.Drawing.Color.White
        Me.btnClearTopic.Location = New System.Drawing.Point(208, 15)
        Me.btnClearTopic.MetroColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.btnClearTopic.Name = "btnClearTopic"
        Me.btnClearTopic.Size = New System.Drawing.Size(92, 37)
        Me.btnClearTopic.TabIndex = 24
        Me.btnClearTopic.Text = "Clear Topic"
        Me.btnClearTopic.ThemeName = "Metro"
        Me.ToolTip1.SetToolTip(Me.btnClearTopic, "Clear the currently selected Topic(s) of WordX2 attributes and markup.")
        Me.btnClearTopic.UseVisualStyle = True
        '
        'btnClearMap
        '
        Me.btnClearMap.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClearMap.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.btnClearMap.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.btnClearMap.BeforeTouchSize = New System.Drawing.Size(92, 37)
        Me.btnClearMap.Enabled = False
        Me.btnClearMap.ForeColor = System.Drawing.Color.White
        Me.btnClearMap.Location = New System.Drawing.Point(308, 15)
        Me.btnClearMap.MetroColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.btnClearMap.Name = "btnClearMap"
        Me.btnClearMap.Size = New System.Drawing.Size(92, 37)
        Me.btnClearMap.TabIndex = 25
        Me.btnClearMap.Text = "Clear Map"
        Me.btnClearMap.ThemeName = "Metro"
        Me.ToolTip1.SetToolTip(Me.btnClearMap, "Clear the current Map of all WordX2 attributes and markup.")
        Me.btnClearMap.UseVisualStyle = True
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(288, 192)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(80, 17)
        Me.LinkLabel1.TabIndex = 29
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "User Guide"
        Me.ToolTip1.SetToolTip(Me.LinkLabel1, "View the WordX2 User Guide in MAP format")
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.Image = Global.WordX2.My.Resources.Resources.help2
        Me.PictureBox2.Location = New System.Drawing.Point(377, 190)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 30
        Me.PictureBox2.TabStop = False
        Me.ToolTip1.SetToolTip(Me.PictureBox2, "View the WordX2 User Guide in MAP format")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(47, 192)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 17)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Set Indent"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 235)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(328, 17)
        Me.Label2.TabIndex = 26
        Me.Label2.Text = "Select Map and individual Topic elements to export"
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Location = New System.Drawing.Point(15, 222)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(383, 2)
        Me.Label3.TabIndex = 27
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.Location = New System.Drawing.Point(17, 112)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(383, 2)
        Me.Label4.TabIndex = 28
        '
        'frmTaskPaneWordX2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.AutoSize = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(412, 892)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.tvWordX)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnClearMap)
        Me.Controls.Add(Me.btnClearTopic)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btn_Options)
        Me.Controls.Add(Me.btn_Icons)
        Me.Controls.Add(Me.btn_Templates)
        Me.Controls.Add(Me.nud_Indent)
        Me.Controls.Add(Me.PictureBox5)
        Me.Controls.Add(Me.pb_SelectAllMatchingTableStyles)
        Me.Controls.Add(Me.cbo_SetTableStyle)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.pb_SelectAllMatchingStyles)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.cbo_SelectStyle)
        Me.Controls.Add(Me.btn_Export)
        Me.Controls.Add(Me.Label2)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MinimumSize = New System.Drawing.Size(412, 0)
        Me.Name = "frmTaskPaneWordX2"
        Me.Text = "frmTaskPaneWordX2"
        CType(Me.tvWordX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbo_SelectStyle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_SelectAllMatchingStyles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbo_SetTableStyle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_SelectAllMatchingTableStyles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nud_Indent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
