Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSettings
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
        Me.components = New System.ComponentModel.Container
        Me.Label4 = New System.Windows.Forms.Label
        Me.cbxSplash = New System.Windows.Forms.CheckBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.nudTableFontSize = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.nudPrefixFontSize = New System.Windows.Forms.NumericUpDown
        Me.cbPrefixUnderline = New System.Windows.Forms.CheckBox
        Me.cbPrefixBold = New System.Windows.Forms.CheckBox
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.cpCustomPropertiesTable = New Syncfusion.Windows.Forms.ColorPickerButton
        Me.cpCustomPropertiesBorder = New Syncfusion.Windows.Forms.ColorPickerButton
        Me.cpCustomPropertiesTitle = New Syncfusion.Windows.Forms.ColorPickerButton
        Me.cpCustomPropertiesFont = New Syncfusion.Windows.Forms.ColorPickerButton
        Me.txtCustomProperties = New System.Windows.Forms.TextBox
        Me.cpRelationshipTable = New Syncfusion.Windows.Forms.ColorPickerButton
        Me.cpRelationshipBorder = New Syncfusion.Windows.Forms.ColorPickerButton
        Me.cpRelationshipTitle = New Syncfusion.Windows.Forms.ColorPickerButton
        Me.cpRelationshipFont = New Syncfusion.Windows.Forms.ColorPickerButton
        Me.txtRelationships = New System.Windows.Forms.TextBox
        Me.cpHyperlinksTable = New Syncfusion.Windows.Forms.ColorPickerButton
        Me.cpHyperlinksBorder = New Syncfusion.Windows.Forms.ColorPickerButton
        Me.cpHyperlinksTitle = New Syncfusion.Windows.Forms.ColorPickerButton
        Me.cpHyperlinksFont = New Syncfusion.Windows.Forms.ColorPickerButton
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.cpSpreadsheetTable = New Syncfusion.Windows.Forms.ColorPickerButton
        Me.cpSpreadsheetBorder = New Syncfusion.Windows.Forms.ColorPickerButton
        Me.cpSpreadsheetTitle = New Syncfusion.Windows.Forms.ColorPickerButton
        Me.cpSpreadsheetFont = New Syncfusion.Windows.Forms.ColorPickerButton
        Me.cpReviewTable = New Syncfusion.Windows.Forms.ColorPickerButton
        Me.cpReviewBorder = New Syncfusion.Windows.Forms.ColorPickerButton
        Me.cpReviewTitle = New Syncfusion.Windows.Forms.ColorPickerButton
        Me.cpReviewFont = New Syncfusion.Windows.Forms.ColorPickerButton
        Me.cpCallOutTable = New Syncfusion.Windows.Forms.ColorPickerButton
        Me.cpCallOutBorder = New Syncfusion.Windows.Forms.ColorPickerButton
        Me.cpCallOutTitle = New Syncfusion.Windows.Forms.ColorPickerButton
        Me.cpCallOutFont = New Syncfusion.Windows.Forms.ColorPickerButton
        Me.txtReviewComments = New System.Windows.Forms.TextBox
        Me.txtSpreadsheet = New System.Windows.Forms.TextBox
        Me.txtHyperlinks = New System.Windows.Forms.TextBox
        Me.txtCallOut = New System.Windows.Forms.TextBox
        Me.cpTaskInfoFont = New Syncfusion.Windows.Forms.ColorPickerButton
        Me.cpTaskInfoTitle = New Syncfusion.Windows.Forms.ColorPickerButton
        Me.cpTaskInfoBorder = New Syncfusion.Windows.Forms.ColorPickerButton
        Me.txtTaskInfo = New System.Windows.Forms.TextBox
        Me.cpTaskInfoTable = New Syncfusion.Windows.Forms.ColorPickerButton
        Me.cbxFormPosition = New System.Windows.Forms.CheckBox
        Me.btn_Cancel = New Syncfusion.Windows.Forms.ButtonAdv
        Me.btn_Apply = New Syncfusion.Windows.Forms.ButtonAdv
        Me.label_TitleText = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        CType(Me.nudTableFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudPrefixFontSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(16, 43)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(438, 17)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Configure the prefix labels and table colours for each Topic element."
        '
        'cbxSplash
        '
        Me.cbxSplash.AutoSize = True
        Me.cbxSplash.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbxSplash.Location = New System.Drawing.Point(19, 422)
        Me.cbxSplash.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cbxSplash.Name = "cbxSplash"
        Me.cbxSplash.Size = New System.Drawing.Size(215, 21)
        Me.cbxSplash.TabIndex = 4
        Me.cbxSplash.Text = "Display splash dialog on start"
        Me.ToolTip1.SetToolTip(Me.cbxSplash, "Displays the licence dialog when starting MindManager")
        Me.cbxSplash.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Info
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.LinkLabel1)
        Me.Panel1.Controls.Add(Me.nudTableFontSize)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.nudPrefixFontSize)
        Me.Panel1.Controls.Add(Me.cbPrefixUnderline)
        Me.Panel1.Controls.Add(Me.cbPrefixBold)
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Controls.Add(Me.cbxFormPosition)
        Me.Panel1.Controls.Add(Me.btn_Cancel)
        Me.Panel1.Controls.Add(Me.btn_Apply)
        Me.Panel1.Controls.Add(Me.label_TitleText)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.cbxSplash)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(609, 458)
        Me.Panel1.TabIndex = 6
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(243, 423)
        Me.LinkLabel1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(69, 17)
        Me.LinkLabel1.TabIndex = 35
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "View now!"
        '
        'nudTableFontSize
        '
        Me.nudTableFontSize.Location = New System.Drawing.Point(136, 362)
        Me.nudTableFontSize.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.nudTableFontSize.Name = "nudTableFontSize"
        Me.nudTableFontSize.Size = New System.Drawing.Size(59, 22)
        Me.nudTableFontSize.TabIndex = 34
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(15, 364)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(111, 17)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "Table Font Size:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(16, 332)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 17)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "Prefix Font Size:"
        '
        'nudPrefixFontSize
        '
        Me.nudPrefixFontSize.Location = New System.Drawing.Point(135, 330)
        Me.nudPrefixFontSize.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.nudPrefixFontSize.Name = "nudPrefixFontSize"
        Me.nudPrefixFontSize.Size = New System.Drawing.Size(60, 22)
        Me.nudPrefixFontSize.TabIndex = 31
        '
        'cbPrefixUnderline
        '
        Me.cbPrefixUnderline.AutoSize = True
        Me.cbPrefixUnderline.ForeColor = System.Drawing.Color.Black
        Me.cbPrefixUnderline.Location = New System.Drawing.Point(320, 331)
        Me.cbPrefixUnderline.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cbPrefixUnderline.Name = "cbPrefixUnderline"
        Me.cbPrefixUnderline.Size = New System.Drawing.Size(138, 21)
        Me.cbPrefixUnderline.TabIndex = 30
        Me.cbPrefixUnderline.Text = "Prefix Underlined"
        Me.cbPrefixUnderline.UseVisualStyleBackColor = True
        '
        'cbPrefixBold
        '
        Me.cbPrefixBold.AutoSize = True
        Me.cbPrefixBold.ForeColor = System.Drawing.Color.Black
        Me.cbPrefixBold.Location = New System.Drawing.Point(211, 331)
        Me.cbPrefixBold.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cbPrefixBold.Name = "cbPrefixBold"
        Me.cbPrefixBold.Size = New System.Drawing.Size(97, 21)
        Me.cbPrefixBold.TabIndex = 29
        Me.cbPrefixBold.Text = "Prefix Bold"
        Me.cbPrefixBold.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 67.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 67.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 67.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 69.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.cpCustomPropertiesTable, 4, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.cpCustomPropertiesBorder, 3, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.cpCustomPropertiesTitle, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.cpCustomPropertiesFont, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.txtCustomProperties, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.cpRelationshipTable, 4, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.cpRelationshipBorder, 3, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.cpRelationshipTitle, 2, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.cpRelationshipFont, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.txtRelationships, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.cpHyperlinksTable, 4, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.cpHyperlinksBorder, 3, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.cpHyperlinksTitle, 2, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.cpHyperlinksFont, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label10, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label9, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label8, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cpSpreadsheetTable, 4, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.cpSpreadsheetBorder, 3, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.cpSpreadsheetTitle, 2, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.cpSpreadsheetFont, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.cpReviewTable, 4, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.cpReviewBorder, 3, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.cpReviewTitle, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.cpReviewFont, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.cpCallOutTable, 4, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cpCallOutBorder, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cpCallOutTitle, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cpCallOutFont, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.txtReviewComments, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.txtSpreadsheet, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.txtHyperlinks, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.txtCallOut, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cpTaskInfoFont, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.cpTaskInfoTitle, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.cpTaskInfoBorder, 3, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.txtTaskInfo, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.cpTaskInfoTable, 4, 2)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(15, 71)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 8
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(576, 251)
        Me.TableLayoutPanel1.TabIndex = 28
        '
        'cpCustomPropertiesTable
        '
        Me.cpCustomPropertiesTable.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cpCustomPropertiesTable.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.cpCustomPropertiesTable.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.cpCustomPropertiesTable.BeforeTouchSize = New System.Drawing.Size(33, 18)
        Me.cpCustomPropertiesTable.ForeColor = System.Drawing.Color.White
        Me.cpCustomPropertiesTable.IsBackStageButton = False
        Me.cpCustomPropertiesTable.Location = New System.Drawing.Point(524, 97)
        Me.cpCustomPropertiesTable.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cpCustomPropertiesTable.Name = "cpCustomPropertiesTable"
        Me.cpCustomPropertiesTable.Size = New System.Drawing.Size(33, 18)
        Me.cpCustomPropertiesTable.TabIndex = 60
        Me.cpCustomPropertiesTable.ThemeName = "Metro"
        Me.cpCustomPropertiesTable.UseVisualStyle = True
        '
        'cpCustomPropertiesBorder
        '
        Me.cpCustomPropertiesBorder.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cpCustomPropertiesBorder.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.cpCustomPropertiesBorder.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.cpCustomPropertiesBorder.BeforeTouchSize = New System.Drawing.Size(33, 18)
        Me.cpCustomPropertiesBorder.ForeColor = System.Drawing.Color.White
        Me.cpCustomPropertiesBorder.IsBackStageButton = False
        Me.cpCustomPropertiesBorder.Location = New System.Drawing.Point(455, 97)
        Me.cpCustomPropertiesBorder.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cpCustomPropertiesBorder.Name = "cpCustomPropertiesBorder"
        Me.cpCustomPropertiesBorder.Size = New System.Drawing.Size(33, 18)
        Me.cpCustomPropertiesBorder.TabIndex = 59
        Me.cpCustomPropertiesBorder.ThemeName = "Metro"
        Me.cpCustomPropertiesBorder.UseVisualStyle = True
        '
        'cpCustomPropertiesTitle
        '
        Me.cpCustomPropertiesTitle.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cpCustomPropertiesTitle.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.cpCustomPropertiesTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.cpCustomPropertiesTitle.BeforeTouchSize = New System.Drawing.Size(33, 18)
        Me.cpCustomPropertiesTitle.ForeColor = System.Drawing.Color.White
        Me.cpCustomPropertiesTitle.IsBackStageButton = False
        Me.cpCustomPropertiesTitle.Location = New System.Drawing.Point(387, 97)
        Me.cpCustomPropertiesTitle.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cpCustomPropertiesTitle.Name = "cpCustomPropertiesTitle"
        Me.cpCustomPropertiesTitle.Size = New System.Drawing.Size(33, 18)
        Me.cpCustomPropertiesTitle.TabIndex = 58
        Me.cpCustomPropertiesTitle.ThemeName = "Metro"
        Me.cpCustomPropertiesTitle.UseVisualStyle = True
        '
        'cpCustomPropertiesFont
        '
        Me.cpCustomPropertiesFont.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cpCustomPropertiesFont.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.cpCustomPropertiesFont.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.cpCustomPropertiesFont.BeforeTouchSize = New System.Drawing.Size(33, 18)
        Me.cpCustomPropertiesFont.ForeColor = System.Drawing.Color.White
        Me.cpCustomPropertiesFont.IsBackStageButton = False
        Me.cpCustomPropertiesFont.Location = New System.Drawing.Point(319, 97)
        Me.cpCustomPropertiesFont.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cpCustomPropertiesFont.Name = "cpCustomPropertiesFont"
        Me.cpCustomPropertiesFont.Size = New System.Drawing.Size(33, 18)
        Me.cpCustomPropertiesFont.TabIndex = 57
        Me.cpCustomPropertiesFont.ThemeName = "Metro"
        Me.cpCustomPropertiesFont.UseVisualStyle = True
        '
        'txtCustomProperties
        '
        Me.txtCustomProperties.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCustomProperties.Location = New System.Drawing.Point(5, 95)
        Me.txtCustomProperties.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtCustomProperties.Name = "txtCustomProperties"
        Me.txtCustomProperties.Size = New System.Drawing.Size(292, 22)
        Me.txtCustomProperties.TabIndex = 53
        Me.txtCustomProperties.Text = "Custom Properties:"
        '
        'cpRelationshipTable
        '
        Me.cpRelationshipTable.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cpRelationshipTable.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.cpRelationshipTable.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.cpRelationshipTable.BeforeTouchSize = New System.Drawing.Size(33, 17)
        Me.cpRelationshipTable.ForeColor = System.Drawing.Color.White
        Me.cpRelationshipTable.IsBackStageButton = False
        Me.cpRelationshipTable.Location = New System.Drawing.Point(524, 226)
        Me.cpRelationshipTable.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cpRelationshipTable.Name = "cpRelationshipTable"
        Me.cpRelationshipTable.Size = New System.Drawing.Size(33, 17)
        Me.cpRelationshipTable.TabIndex = 48
        Me.cpRelationshipTable.ThemeName = "Metro"
        Me.cpRelationshipTable.UseVisualStyle = True
        '
        'cpRelationshipBorder
        '
        Me.cpRelationshipBorder.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cpRelationshipBorder.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.cpRelationshipBorder.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.cpRelationshipBorder.BeforeTouchSize = New System.Drawing.Size(33, 17)
        Me.cpRelationshipBorder.ForeColor = System.Drawing.Color.White
        Me.cpRelationshipBorder.IsBackStageButton = False
        Me.cpRelationshipBorder.Location = New System.Drawing.Point(455, 226)
        Me.cpRelationshipBorder.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cpRelationshipBorder.Name = "cpRelationshipBorder"
        Me.cpRelationshipBorder.Size = New System.Drawing.Size(33, 17)
        Me.cpRelationshipBorder.TabIndex = 48
        Me.cpRelationshipBorder.ThemeName = "Metro"
        Me.cpRelationshipBorder.UseVisualStyle = True
        '
        'cpRelationshipTitle
        '
        Me.cpRelationshipTitle.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cpRelationshipTitle.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.cpRelationshipTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.cpRelationshipTitle.BeforeTouchSize = New System.Drawing.Size(33, 17)
        Me.cpRelationshipTitle.ForeColor = System.Drawing.Color.White
        Me.cpRelationshipTitle.IsBackStageButton = False
        Me.cpRelationshipTitle.Location = New System.Drawing.Point(387, 226)
        Me.cpRelationshipTitle.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cpRelationshipTitle.Name = "cpRelationshipTitle"
        Me.cpRelationshipTitle.Size = New System.Drawing.Size(33, 17)
        Me.cpRelationshipTitle.TabIndex = 48
        Me.cpRelationshipTitle.ThemeName = "Metro"
        Me.cpRelationshipTitle.UseVisualStyle = True
        '
        'cpRelationshipFont
        '
        Me.cpRelationshipFont.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cpRelationshipFont.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.cpRelationshipFont.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.cpRelationshipFont.BeforeTouchSize = New System.Drawing.Size(33, 17)
        Me.cpRelationshipFont.ForeColor = System.Drawing.Color.White
        Me.cpRelationshipFont.IsBackStageButton = False
        Me.cpRelationshipFont.Location = New System.Drawing.Point(319, 226)
        Me.cpRelationshipFont.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cpRelationshipFont.Name = "cpRelationshipFont"
        Me.cpRelationshipFont.Size = New System.Drawing.Size(33, 17)
        Me.cpRelationshipFont.TabIndex = 48
        Me.cpRelationshipFont.ThemeName = "Metro"
        Me.cpRelationshipFont.UseVisualStyle = True
        '
        'txtRelationships
        '
        Me.txtRelationships.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRelationships.Location = New System.Drawing.Point(5, 223)
        Me.txtRelationships.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtRelationships.Name = "txtRelationships"
        Me.txtRelationships.Size = New System.Drawing.Size(292, 22)
        Me.txtRelationships.TabIndex = 56
        Me.txtRelationships.Text = "Relationships:"
        '
        'cpHyperlinksTable
        '
        Me.cpHyperlinksTable.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cpHyperlinksTable.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.cpHyperlinksTable.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.cpHyperlinksTable.BeforeTouchSize = New System.Drawing.Size(33, 17)
        Me.cpHyperlinksTable.ForeColor = System.Drawing.Color.White
        Me.cpHyperlinksTable.IsBackStageButton = False
        Me.cpHyperlinksTable.Location = New System.Drawing.Point(524, 194)
        Me.cpHyperlinksTable.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cpHyperlinksTable.Name = "cpHyperlinksTable"
        Me.cpHyperlinksTable.Size = New System.Drawing.Size(33, 17)
        Me.cpHyperlinksTable.TabIndex = 50
        Me.cpHyperlinksTable.ThemeName = "Metro"
        Me.cpHyperlinksTable.UseVisualStyle = True
        '
        'cpHyperlinksBorder
        '
        Me.cpHyperlinksBorder.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cpHyperlinksBorder.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.cpHyperlinksBorder.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.cpHyperlinksBorder.BeforeTouchSize = New System.Drawing.Size(33, 17)
        Me.cpHyperlinksBorder.ForeColor = System.Drawing.Color.White
        Me.cpHyperlinksBorder.IsBackStageButton = False
        Me.cpHyperlinksBorder.Location = New System.Drawing.Point(455, 194)
        Me.cpHyperlinksBorder.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cpHyperlinksBorder.Name = "cpHyperlinksBorder"
        Me.cpHyperlinksBorder.Size = New System.Drawing.Size(33, 17)
        Me.cpHyperlinksBorder.TabIndex = 49
        Me.cpHyperlinksBorder.ThemeName = "Metro"
        Me.cpHyperlinksBorder.UseVisualStyle = True
        '
        'cpHyperlinksTitle
        '
        Me.cpHyperlinksTitle.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cpHyperlinksTitle.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.cpHyperlinksTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.cpHyperlinksTitle.BeforeTouchSize = New System.Drawing.Size(33, 17)
        Me.cpHyperlinksTitle.ForeColor = System.Drawing.Color.White
        Me.cpHyperlinksTitle.IsBackStageButton = False
        Me.cpHyperlinksTitle.Location = New System.Drawing.Point(387, 194)
        Me.cpHyperlinksTitle.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cpHyperlinksTitle.Name = "cpHyperlinksTitle"
        Me.cpHyperlinksTitle.Size = New System.Drawing.Size(33, 17)
        Me.cpHyperlinksTitle.TabIndex = 48
        Me.cpHyperlinksTitle.ThemeName = "Metro"
        Me.cpHyperlinksTitle.UseVisualStyle = True
        '
        'cpHyperlinksFont
        '
        Me.cpHyperlinksFont.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cpHyperlinksFont.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.cpHyperlinksFont.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.cpHyperlinksFont.BeforeTouchSize = New System.Drawing.Size(33, 17)
        Me.cpHyperlinksFont.ForeColor = System.Drawing.Color.White
        Me.cpHyperlinksFont.IsBackStageButton = False
        Me.cpHyperlinksFont.Location = New System.Drawing.Point(319, 194)
        Me.cpHyperlinksFont.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cpHyperlinksFont.Name = "cpHyperlinksFont"
        Me.cpHyperlinksFont.Size = New System.Drawing.Size(33, 17)
        Me.cpHyperlinksFont.TabIndex = 47
        Me.cpHyperlinksFont.ThemeName = "Metro"
        Me.cpHyperlinksFont.UseVisualStyle = True
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(518, 5)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(44, 17)
        Me.Label10.TabIndex = 46
        Me.Label10.Text = "Table"
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(446, 5)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(51, 17)
        Me.Label9.TabIndex = 45
        Me.Label9.Text = "Border"
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(376, 5)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(55, 17)
        Me.Label8.TabIndex = 44
        Me.Label8.Text = "Header"
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(317, 5)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(36, 17)
        Me.Label7.TabIndex = 43
        Me.Label7.Text = "Font"
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(83, 5)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(135, 17)
        Me.Label6.TabIndex = 29
        Me.Label6.Text = "Section Prefix Name"
        '
        'cpSpreadsheetTable
        '
        Me.cpSpreadsheetTable.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cpSpreadsheetTable.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.cpSpreadsheetTable.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.cpSpreadsheetTable.BeforeTouchSize = New System.Drawing.Size(33, 18)
        Me.cpSpreadsheetTable.ForeColor = System.Drawing.Color.White
        Me.cpSpreadsheetTable.IsBackStageButton = False
        Me.cpSpreadsheetTable.Location = New System.Drawing.Point(524, 161)
        Me.cpSpreadsheetTable.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cpSpreadsheetTable.Name = "cpSpreadsheetTable"
        Me.cpSpreadsheetTable.Size = New System.Drawing.Size(33, 18)
        Me.cpSpreadsheetTable.TabIndex = 41
        Me.cpSpreadsheetTable.ThemeName = "Metro"
        Me.cpSpreadsheetTable.UseVisualStyle = True
        '
        'cpSpreadsheetBorder
        '
        Me.cpSpreadsheetBorder.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cpSpreadsheetBorder.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.cpSpreadsheetBorder.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.cpSpreadsheetBorder.BeforeTouchSize = New System.Drawing.Size(33, 18)
        Me.cpSpreadsheetBorder.ForeColor = System.Drawing.Color.White
        Me.cpSpreadsheetBorder.IsBackStageButton = False
        Me.cpSpreadsheetBorder.Location = New System.Drawing.Point(455, 161)
        Me.cpSpreadsheetBorder.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cpSpreadsheetBorder.Name = "cpSpreadsheetBorder"
        Me.cpSpreadsheetBorder.Size = New System.Drawing.Size(33, 18)
        Me.cpSpreadsheetBorder.TabIndex = 40
        Me.cpSpreadsheetBorder.ThemeName = "Metro"
        Me.cpSpreadsheetBorder.UseVisualStyle = True
        '
        'cpSpreadsheetTitle
        '
        Me.cpSpreadsheetTitle.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cpSpreadsheetTitle.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.cpSpreadsheetTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.cpSpreadsheetTitle.BeforeTouchSize = New System.Drawing.Size(33, 18)
        Me.cpSpreadsheetTitle.ForeColor = System.Drawing.Color.White
        Me.cpSpreadsheetTitle.IsBackStageButton = False
        Me.cpSpreadsheetTitle.Location = New System.Drawing.Point(387, 161)
        Me.cpSpreadsheetTitle.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cpSpreadsheetTitle.Name = "cpSpreadsheetTitle"
        Me.cpSpreadsheetTitle.Size = New System.Drawing.Size(33, 18)
        Me.cpSpreadsheetTitle.TabIndex = 39
        Me.cpSpreadsheetTitle.ThemeName = "Metro"
        Me.cpSpreadsheetTitle.UseVisualStyle = True
        '
        'cpSpreadsheetFont
        '
        Me.cpSpreadsheetFont.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cpSpreadsheetFont.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.cpSpreadsheetFont.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.cpSpreadsheetFont.BeforeTouchSize = New System.Drawing.Size(33, 18)
        Me.cpSpreadsheetFont.ForeColor = System.Drawing.Color.White
        Me.cpSpreadsheetFont.IsBackStageButton = False
        Me.cpSpreadsheetFont.Location = New System.Drawing.Point(319, 161)
        Me.cpSpreadsheetFont.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cpSpreadsheetFont.Name = "cpSpreadsheetFont"
        Me.cpSpreadsheetFont.Size = New System.Drawing.Size(33, 18)
        Me.cpSpreadsheetFont.TabIndex = 38
        Me.cpSpreadsheetFont.ThemeName = "Metro"
        Me.cpSpreadsheetFont.UseVisualStyle = True
        '
        'cpReviewTable
        '
        Me.cpReviewTable.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cpReviewTable.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.cpReviewTable.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.cpReviewTable.BeforeTouchSize = New System.Drawing.Size(33, 18)
        Me.cpReviewTable.ForeColor = System.Drawing.Color.White
        Me.cpReviewTable.IsBackStageButton = False
        Me.cpReviewTable.Location = New System.Drawing.Point(524, 129)
        Me.cpReviewTable.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cpReviewTable.Name = "cpReviewTable"
        Me.cpReviewTable.Size = New System.Drawing.Size(33, 18)
        Me.cpReviewTable.TabIndex = 37
        Me.cpReviewTable.ThemeName = "Metro"
        Me.cpReviewTable.UseVisualStyle = True
        '
        'cpReviewBorder
        '
        Me.cpReviewBorder.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cpReviewBorder.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.cpReviewBorder.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.cpReviewBorder.BeforeTouchSize = New System.Drawing.Size(33, 18)
        Me.cpReviewBorder.ForeColor = System.Drawing.Color.White
        Me.cpReviewBorder.IsBackStageButton = False
        Me.cpReviewBorder.Location = New System.Drawing.Point(455, 129)
        Me.cpReviewBorder.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cpReviewBorder.Name = "cpReviewBorder"
        Me.cpReviewBorder.Size = New System.Drawing.Size(33, 18)
        Me.cpReviewBorder.TabIndex = 36
        Me.cpReviewBorder.ThemeName = "Metro"
        Me.cpReviewBorder.UseVisualStyle = True
        '
        'cpReviewTitle
        '
        Me.cpReviewTitle.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cpReviewTitle.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.cpReviewTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.cpReviewTitle.BeforeTouchSize = New System.Drawing.Size(33, 18)
        Me.cpReviewTitle.ForeColor = System.Drawing.Color.White
        Me.cpReviewTitle.IsBackStageButton = False
        Me.cpReviewTitle.Location = New System.Drawing.Point(387, 129)
        Me.cpReviewTitle.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cpReviewTitle.Name = "cpReviewTitle"
        Me.cpReviewTitle.Size = New System.Drawing.Size(33, 18)
        Me.cpReviewTitle.TabIndex = 35
        Me.cpReviewTitle.ThemeName = "Metro"
        Me.cpReviewTitle.UseVisualStyle = True
        '
        'cpReviewFont
        '
        Me.cpReviewFont.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cpReviewFont.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.cpReviewFont.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.cpReviewFont.BeforeTouchSize = New System.Drawing.Size(33, 18)
        Me.cpReviewFont.ForeColor = System.Drawing.Color.White
        Me.cpReviewFont.IsBackStageButton = False
        Me.cpReviewFont.Location = New System.Drawing.Point(319, 129)
        Me.cpReviewFont.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cpReviewFont.Name = "cpReviewFont"
        Me.cpReviewFont.Size = New System.Drawing.Size(33, 18)
        Me.cpReviewFont.TabIndex = 34
        Me.cpReviewFont.ThemeName = "Metro"
        Me.cpReviewFont.UseVisualStyle = True
        '
        'cpCallOutTable
        '
        Me.cpCallOutTable.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cpCallOutTable.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.cpCallOutTable.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.cpCallOutTable.BeforeTouchSize = New System.Drawing.Size(33, 18)
        Me.cpCallOutTable.ForeColor = System.Drawing.Color.White
        Me.cpCallOutTable.IsBackStageButton = False
        Me.cpCallOutTable.Location = New System.Drawing.Point(524, 33)
        Me.cpCallOutTable.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cpCallOutTable.Name = "cpCallOutTable"
        Me.cpCallOutTable.SelectedColor = System.Drawing.Color.LightGray
        Me.cpCallOutTable.Size = New System.Drawing.Size(33, 18)
        Me.cpCallOutTable.TabIndex = 30
        Me.cpCallOutTable.ThemeName = "Metro"
        Me.cpCallOutTable.UseVisualStyle = True
        '
        'cpCallOutBorder
        '
        Me.cpCallOutBorder.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cpCallOutBorder.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.cpCallOutBorder.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.cpCallOutBorder.BeforeTouchSize = New System.Drawing.Size(33, 18)
        Me.cpCallOutBorder.ForeColor = System.Drawing.Color.White
        Me.cpCallOutBorder.IsBackStageButton = False
        Me.cpCallOutBorder.Location = New System.Drawing.Point(455, 33)
        Me.cpCallOutBorder.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cpCallOutBorder.Name = "cpCallOutBorder"
        Me.cpCallOutBorder.SelectedColor = System.Drawing.Color.Gray
        Me.cpCallOutBorder.Size = New System.Drawing.Size(33, 18)
        Me.cpCallOutBorder.TabIndex = 29
        Me.cpCallOutBorder.ThemeName = "Metro"
        Me.cpCallOutBorder.UseVisualStyle = True
        '
        'cpCallOutTitle
        '
        Me.cpCallOutTitle.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cpCallOutTitle.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.cpCallOutTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.cpCallOutTitle.BeforeTouchSize = New System.Drawing.Size(33, 18)
        Me.cpCallOutTitle.ForeColor = System.Drawing.Color.White
        Me.cpCallOutTitle.IsBackStageButton = False
        Me.cpCallOutTitle.Location = New System.Drawing.Point(387, 33)
        Me.cpCallOutTitle.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cpCallOutTitle.Name = "cpCallOutTitle"
        Me.cpCallOutTitle.SelectedColor = System.Drawing.Color.Red
        Me.cpCallOutTitle.Size = New System.Drawing.Size(33, 18)
        Me.cpCallOutTitle.TabIndex = 28
        Me.cpCallOutTitle.ThemeName = "Metro"
        Me.cpCallOutTitle.UseVisualStyle = True
        '
        'cpCallOutFont
        '
        Me.cpCallOutFont.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cpCallOutFont.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.cpCallOutFont.BackColor = System.Drawing.Color.White
        Me.cpCallOutFont.BeforeTouchSize = New System.Drawing.Size(33, 18)
        Me.cpCallOutFont.BorderStyleAdv = Syncfusion.Windows.Forms.ButtonAdvBorderStyle.VisualStudio2012Background
        Me.cpCallOutFont.ForeColor = System.Drawing.Color.White
        Me.cpCallOutFont.IsBackStageButton = False
        Me.cpCallOutFont.Location = New System.Drawing.Point(319, 33)
        Me.cpCallOutFont.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cpCallOutFont.Name = "cpCallOutFont"
        Me.cpCallOutFont.SelectedColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cpCallOutFont.Size = New System.Drawing.Size(33, 18)
        Me.cpCallOutFont.TabIndex = 27
        Me.cpCallOutFont.ThemeName = "Metro"
        Me.cpCallOutFont.UseVisualStyle = True
        '
        'txtReviewComments
        '
        Me.txtReviewComments.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtReviewComments.Location = New System.Drawing.Point(5, 127)
        Me.txtReviewComments.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtReviewComments.Name = "txtReviewComments"
        Me.txtReviewComments.Size = New System.Drawing.Size(292, 22)
        Me.txtReviewComments.TabIndex = 53
        Me.txtReviewComments.Text = "Review Comments:"
        '
        'txtSpreadsheet
        '
        Me.txtSpreadsheet.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSpreadsheet.Location = New System.Drawing.Point(5, 159)
        Me.txtSpreadsheet.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtSpreadsheet.Name = "txtSpreadsheet"
        Me.txtSpreadsheet.Size = New System.Drawing.Size(292, 22)
        Me.txtSpreadsheet.TabIndex = 54
        Me.txtSpreadsheet.Text = "Spreadsheet:"
        '
        'txtHyperlinks
        '
        Me.txtHyperlinks.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtHyperlinks.Location = New System.Drawing.Point(5, 191)
        Me.txtHyperlinks.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtHyperlinks.Name = "txtHyperlinks"
        Me.txtHyperlinks.Size = New System.Drawing.Size(292, 22)
        Me.txtHyperlinks.TabIndex = 55
        Me.txtHyperlinks.Text = "Hyperlinks:"
        '
        'txtCallOut
        '
        Me.txtCallOut.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCallOut.Location = New System.Drawing.Point(5, 31)
        Me.txtCallOut.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtCallOut.Name = "txtCallOut"
        Me.txtCallOut.Size = New System.Drawing.Size(292, 22)
        Me.txtCallOut.TabIndex = 51
        Me.txtCallOut.Text = "Call Out:"
        '
        'cpTaskInfoFont
        '
        Me.cpTaskInfoFont.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cpTaskInfoFont.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.cpTaskInfoFont.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.cpTaskInfoFont.BeforeTouchSize = New System.Drawing.Size(33, 18)
        Me.cpTaskInfoFont.ForeColor = System.Drawing.Color.White
        Me.cpTaskInfoFont.IsBackStageButton = False
        Me.cpTaskInfoFont.Location = New System.Drawing.Point(319, 65)
        Me.cpTaskInfoFont.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cpTaskInfoFont.Name = "cpTaskInfoFont"
        Me.cpTaskInfoFont.Size = New System.Drawing.Size(33, 18)
        Me.cpTaskInfoFont.TabIndex = 29
        Me.cpTaskInfoFont.ThemeName = "Metro"
        Me.cpTaskInfoFont.UseVisualStyle = True
        '
        'cpTaskInfoTitle
        '
        Me.cpTaskInfoTitle.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cpTaskInfoTitle.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.cpTaskInfoTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.cpTaskInfoTitle.BeforeTouchSize = New System.Drawing.Size(33, 18)
        Me.cpTaskInfoTitle.ForeColor = System.Drawing.Color.White
        Me.cpTaskInfoTitle.IsBackStageButton = False
        Me.cpTaskInfoTitle.Location = New System.Drawing.Point(387, 65)
        Me.cpTaskInfoTitle.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cpTaskInfoTitle.Name = "cpTaskInfoTitle"
        Me.cpTaskInfoTitle.Size = New System.Drawing.Size(33, 18)
        Me.cpTaskInfoTitle.TabIndex = 31
        Me.cpTaskInfoTitle.ThemeName = "Metro"
        Me.cpTaskInfoTitle.UseVisualStyle = True
        '
        'cpTaskInfoBorder
        '
        Me.cpTaskInfoBorder.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cpTaskInfoBorder.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.cpTaskInfoBorder.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.cpTaskInfoBorder.BeforeTouchSize = New System.Drawing.Size(33, 18)
        Me.cpTaskInfoBorder.ForeColor = System.Drawing.Color.White
        Me.cpTaskInfoBorder.IsBackStageButton = False
        Me.cpTaskInfoBorder.Location = New System.Drawing.Point(455, 65)
        Me.cpTaskInfoBorder.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cpTaskInfoBorder.Name = "cpTaskInfoBorder"
        Me.cpTaskInfoBorder.Size = New System.Drawing.Size(33, 18)
        Me.cpTaskInfoBorder.TabIndex = 32
        Me.cpTaskInfoBorder.ThemeName = "Metro"
        Me.cpTaskInfoBorder.UseVisualStyle = True
        '
        'txtTaskInfo
        '
        Me.txtTaskInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTaskInfo.Location = New System.Drawing.Point(5, 63)
        Me.txtTaskInfo.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtTaskInfo.Name = "txtTaskInfo"
        Me.txtTaskInfo.Size = New System.Drawing.Size(292, 22)
        Me.txtTaskInfo.TabIndex = 52
        Me.txtTaskInfo.Text = "Task Info."
        '
        'cpTaskInfoTable
        '
        Me.cpTaskInfoTable.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cpTaskInfoTable.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.cpTaskInfoTable.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.cpTaskInfoTable.BeforeTouchSize = New System.Drawing.Size(33, 18)
        Me.cpTaskInfoTable.ForeColor = System.Drawing.Color.White
        Me.cpTaskInfoTable.IsBackStageButton = False
        Me.cpTaskInfoTable.Location = New System.Drawing.Point(524, 65)
        Me.cpTaskInfoTable.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cpTaskInfoTable.Name = "cpTaskInfoTable"
        Me.cpTaskInfoTable.Size = New System.Drawing.Size(33, 18)
        Me.cpTaskInfoTable.TabIndex = 33
        Me.cpTaskInfoTable.ThemeName = "Metro"
        Me.cpTaskInfoTable.UseVisualStyle = True
        '
        'cbxFormPosition
        '
        Me.cbxFormPosition.AutoSize = True
        Me.cbxFormPosition.ForeColor = System.Drawing.Color.Black
        Me.cbxFormPosition.Location = New System.Drawing.Point(19, 394)
        Me.cbxFormPosition.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cbxFormPosition.Name = "cbxFormPosition"
        Me.cbxFormPosition.Size = New System.Drawing.Size(206, 21)
        Me.cbxFormPosition.TabIndex = 14
        Me.cbxFormPosition.Text = "Display forms center screen"
        Me.cbxFormPosition.UseVisualStyleBackColor = True
        '
        'btn_Cancel
        '
        Me.btn_Cancel.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.btn_Cancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.btn_Cancel.BeforeTouchSize = New System.Drawing.Size(100, 28)
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.ForeColor = System.Drawing.Color.White
        Me.btn_Cancel.IsBackStageButton = False
        Me.btn_Cancel.Location = New System.Drawing.Point(381, 414)
        Me.btn_Cancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btn_Cancel.MetroColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(100, 28)
        Me.btn_Cancel.TabIndex = 13
        Me.btn_Cancel.Text = "Cancel"
        Me.btn_Cancel.ThemeName = "Metro"
        Me.btn_Cancel.UseVisualStyle = True
        '
        'btn_Apply
        '
        Me.btn_Apply.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.btn_Apply.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.btn_Apply.BeforeTouchSize = New System.Drawing.Size(100, 28)
        Me.btn_Apply.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btn_Apply.ForeColor = System.Drawing.Color.White
        Me.btn_Apply.IsBackStageButton = False
        Me.btn_Apply.Location = New System.Drawing.Point(489, 414)
        Me.btn_Apply.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btn_Apply.MetroColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.btn_Apply.Name = "btn_Apply"
        Me.btn_Apply.Size = New System.Drawing.Size(100, 28)
        Me.btn_Apply.TabIndex = 12
        Me.btn_Apply.Text = "Apply"
        Me.btn_Apply.ThemeName = "Metro"
        Me.btn_Apply.UseVisualStyle = True
        '
        'label_TitleText
        '
        Me.label_TitleText.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.label_TitleText.Dock = System.Windows.Forms.DockStyle.Top
        Me.label_TitleText.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label_TitleText.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.label_TitleText.Location = New System.Drawing.Point(0, 0)
        Me.label_TitleText.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.label_TitleText.Name = "label_TitleText"
        Me.label_TitleText.Size = New System.Drawing.Size(607, 28)
        Me.label_TitleText.TabIndex = 11
        Me.label_TitleText.Text = "WordX2 Options"
        Me.label_TitleText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FrmSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(609, 458)
        Me.Controls.Add(Me.Panel1)
        Me.ForeColor = System.Drawing.Color.DimGray
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "FrmSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "WordX2 Settings"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.nudTableFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudPrefixFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
