Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTemplates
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
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTemplates))
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.cbx_wx2UseDefaultWordStyles = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btn_Apply = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.btn_Cancel = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.btn_Delete = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.btn_Edit = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.btn_Add = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.label_TitleText = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreeView1
        '
        Me.TreeView1.HideSelection = False
        Me.TreeView1.ImageIndex = 0
        Me.TreeView1.ImageList = Me.ImageList1
        Me.TreeView1.Location = New System.Drawing.Point(12, 35)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = 0
        Me.TreeView1.Size = New System.Drawing.Size(281, 149)
        Me.TreeView1.TabIndex = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Word_Doc_Icon_2007_32.png")
        Me.ImageList1.Images.SetKeyName(1, "Show-Hide-Small.png")
        '
        'cbx_wx2UseDefaultWordStyles
        '
        Me.cbx_wx2UseDefaultWordStyles.AutoSize = True
        Me.cbx_wx2UseDefaultWordStyles.Checked = True
        Me.cbx_wx2UseDefaultWordStyles.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx_wx2UseDefaultWordStyles.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cbx_wx2UseDefaultWordStyles.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbx_wx2UseDefaultWordStyles.Location = New System.Drawing.Point(12, 190)
        Me.cbx_wx2UseDefaultWordStyles.Name = "cbx_wx2UseDefaultWordStyles"
        Me.cbx_wx2UseDefaultWordStyles.Size = New System.Drawing.Size(289, 38)
        Me.cbx_wx2UseDefaultWordStyles.TabIndex = 5
        Me.cbx_wx2UseDefaultWordStyles.Text = "Apply default styles to visible Map Topics." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Excludes Call Outs and Floating Top" & _
    "ics)"
        Me.cbx_wx2UseDefaultWordStyles.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Info
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.btn_Apply)
        Me.Panel1.Controls.Add(Me.btn_Cancel)
        Me.Panel1.Controls.Add(Me.btn_Delete)
        Me.Panel1.Controls.Add(Me.btn_Edit)
        Me.Panel1.Controls.Add(Me.btn_Add)
        Me.Panel1.Controls.Add(Me.label_TitleText)
        Me.Panel1.Controls.Add(Me.cbx_wx2UseDefaultWordStyles)
        Me.Panel1.Controls.Add(Me.TreeView1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(385, 273)
        Me.Panel1.TabIndex = 7
        '
        'btn_Apply
        '
        Me.btn_Apply.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.btn_Apply.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.btn_Apply.BeforeTouchSize = New System.Drawing.Size(75, 23)
        Me.btn_Apply.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btn_Apply.ForeColor = System.Drawing.Color.White
        Me.btn_Apply.IsBackStageButton = False
        Me.btn_Apply.Location = New System.Drawing.Point(299, 237)
        Me.btn_Apply.MetroColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.btn_Apply.Name = "btn_Apply"
        Me.btn_Apply.Size = New System.Drawing.Size(75, 23)
        Me.btn_Apply.TabIndex = 16
        Me.btn_Apply.Text = "Apply"
        Me.btn_Apply.ThemeName = "Metro"
        Me.btn_Apply.UseVisualStyle = True
        '
        'btn_Cancel
        '
        Me.btn_Cancel.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.btn_Cancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.btn_Cancel.BeforeTouchSize = New System.Drawing.Size(75, 23)
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.ForeColor = System.Drawing.Color.White
        Me.btn_Cancel.IsBackStageButton = False
        Me.btn_Cancel.Location = New System.Drawing.Point(218, 237)
        Me.btn_Cancel.MetroColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.btn_Cancel.TabIndex = 15
        Me.btn_Cancel.Text = "Cancel"
        Me.btn_Cancel.ThemeName = "Metro"
        Me.btn_Cancel.UseVisualStyle = True
        '
        'btn_Delete
        '
        Me.btn_Delete.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.btn_Delete.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.btn_Delete.BeforeTouchSize = New System.Drawing.Size(75, 23)
        Me.btn_Delete.ForeColor = System.Drawing.Color.White
        Me.btn_Delete.IsBackStageButton = False
        Me.btn_Delete.Location = New System.Drawing.Point(299, 93)
        Me.btn_Delete.MetroColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.btn_Delete.Name = "btn_Delete"
        Me.btn_Delete.Size = New System.Drawing.Size(75, 23)
        Me.btn_Delete.TabIndex = 14
        Me.btn_Delete.Text = "Delete"
        Me.btn_Delete.ThemeName = "Metro"
        Me.btn_Delete.UseVisualStyle = True
        '
        'btn_Edit
        '
        Me.btn_Edit.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.btn_Edit.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.btn_Edit.BeforeTouchSize = New System.Drawing.Size(75, 23)
        Me.btn_Edit.ForeColor = System.Drawing.Color.White
        Me.btn_Edit.IsBackStageButton = False
        Me.btn_Edit.Location = New System.Drawing.Point(299, 64)
        Me.btn_Edit.MetroColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.btn_Edit.Name = "btn_Edit"
        Me.btn_Edit.Size = New System.Drawing.Size(75, 23)
        Me.btn_Edit.TabIndex = 13
        Me.btn_Edit.Text = "Edit"
        Me.btn_Edit.ThemeName = "Metro"
        Me.btn_Edit.UseVisualStyle = True
        '
        'btn_Add
        '
        Me.btn_Add.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.btn_Add.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.btn_Add.BeforeTouchSize = New System.Drawing.Size(75, 23)
        Me.btn_Add.ForeColor = System.Drawing.Color.White
        Me.btn_Add.IsBackStageButton = False
        Me.btn_Add.Location = New System.Drawing.Point(299, 35)
        Me.btn_Add.MetroColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.btn_Add.Name = "btn_Add"
        Me.btn_Add.Size = New System.Drawing.Size(75, 23)
        Me.btn_Add.TabIndex = 12
        Me.btn_Add.Text = "Add"
        Me.btn_Add.ThemeName = "Metro"
        Me.btn_Add.UseVisualStyle = True
        '
        'label_TitleText
        '
        Me.label_TitleText.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.label_TitleText.Dock = System.Windows.Forms.DockStyle.Top
        Me.label_TitleText.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label_TitleText.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.label_TitleText.Location = New System.Drawing.Point(0, 0)
        Me.label_TitleText.Name = "label_TitleText"
        Me.label_TitleText.Size = New System.Drawing.Size(383, 23)
        Me.label_TitleText.TabIndex = 11
        Me.label_TitleText.Text = "WordX Templates"
        Me.label_TitleText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmTemplates
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(385, 273)
        Me.Controls.Add(Me.Panel1)
        Me.ForeColor = System.Drawing.Color.DimGray
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTemplates"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "WordX Templates"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents cbx_wx2UseDefaultWordStyles As System.Windows.Forms.CheckBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btn_Apply As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents btn_Cancel As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents btn_Delete As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents btn_Edit As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents btn_Add As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents label_TitleText As System.Windows.Forms.Label
End Class
End Namespace
