Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMessagebox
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
        Me.lblMessageText = New System.Windows.Forms.Label()
        Me.label_TitleText = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btn_MessageOK = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblMessageText
        '
        Me.lblMessageText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMessageText.Location = New System.Drawing.Point(16, 44)
        Me.lblMessageText.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMessageText.Name = "lblMessageText"
        Me.lblMessageText.Size = New System.Drawing.Size(360, 87)
        Me.lblMessageText.TabIndex = 3
        Me.lblMessageText.Text = "Label1"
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
        Me.label_TitleText.Size = New System.Drawing.Size(390, 28)
        Me.label_TitleText.TabIndex = 10
        Me.label_TitleText.Text = "WordX Error!"
        Me.label_TitleText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.SystemColors.Info
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.btn_MessageOK)
        Me.Panel1.Controls.Add(Me.label_TitleText)
        Me.Panel1.Controls.Add(Me.lblMessageText)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(392, 176)
        Me.Panel1.TabIndex = 11
        '
        'btn_MessageOK
        '
        Me.btn_MessageOK.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.btn_MessageOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.btn_MessageOK.BeforeTouchSize = New System.Drawing.Size(100, 28)
        Me.btn_MessageOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btn_MessageOK.ForeColor = System.Drawing.Color.White
        Me.btn_MessageOK.IsBackStageButton = False
        Me.btn_MessageOK.Location = New System.Drawing.Point(147, 135)
        Me.btn_MessageOK.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btn_MessageOK.MetroColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.btn_MessageOK.Name = "btn_MessageOK"
        Me.btn_MessageOK.Size = New System.Drawing.Size(100, 28)
        Me.btn_MessageOK.TabIndex = 11
        Me.btn_MessageOK.Text = "OK"
        Me.btn_MessageOK.ThemeName = "Metro"
        Me.btn_MessageOK.UseVisualStyle = True
        '
        'FrmMessagebox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(392, 176)
        Me.Controls.Add(Me.Panel1)
        Me.ForeColor = System.Drawing.Color.DimGray
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "FrmMessagebox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "WordX Notification"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents label_TitleText As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btn_MessageOK As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents lblMessageText As System.Windows.Forms.Label
End Class
End Namespace
