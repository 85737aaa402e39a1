Namespace Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmApplyStylesProgress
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
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pb1 = New Syncfusion.Windows.Forms.Tools.ProgressBarAdv()
        Me.btn_CloseApply = New Syncfusion.Windows.Forms.ButtonAdv()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.Panel1.SuspendLayout()
        CType(Me.pb1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label4.Location = New System.Drawing.Point(0, 0)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(377, 28)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Applying MS Word Template"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Info
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.pb1)
        Me.Panel1.Controls.Add(Me.btn_CloseApply)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(379, 180)
        Me.Panel1.TabIndex = 10
        '
        'pb1
        '
        Me.pb1.BackgroundStyle = Syncfusion.Windows.Forms.Tools.ProgressBarBackgroundStyles.Segments
        Me.pb1.BackMultipleColors = New System.Drawing.Color() {System.Drawing.Color.Empty}
        Me.pb1.BackSegments = False
        Me.pb1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(147, Byte), Integer), CType(CType(149, Byte), Integer), CType(CType(152, Byte), Integer))
        Me.pb1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pb1.CustomText = Nothing
        Me.pb1.CustomWaitingRender = False
        Me.pb1.ForegroundImage = Nothing
        Me.pb1.GradientEndColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pb1.Location = New System.Drawing.Point(15, 105)
        Me.pb1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.pb1.MultipleColors = New System.Drawing.Color() {System.Drawing.Color.Empty}
        Me.pb1.Name = "pb1"
        Me.pb1.ProgressStyle = Syncfusion.Windows.Forms.Tools.ProgressBarStyles.Metro
        Me.pb1.SegmentWidth = 12
        Me.pb1.Size = New System.Drawing.Size(347, 18)
        Me.pb1.Step = 1
        Me.pb1.TabIndex = 11
        Me.pb1.Text = "ProgressBarAdv1"
        Me.pb1.TextStyle = Syncfusion.Windows.Forms.Tools.ProgressBarTextStyles.Custom
        Me.pb1.ThemeName = "Metro"
        Me.pb1.ThemesEnabled = False
        Me.pb1.WaitingGradientEnabled = True
        Me.pb1.WaitingGradientWidth = 400
        '
        'btn_CloseApply
        '
        Me.btn_CloseApply.Appearance = Syncfusion.Windows.Forms.ButtonAppearance.Metro
        Me.btn_CloseApply.BackColor = System.Drawing.Color.FromArgb(CType(CType(22, Byte), Integer), CType(CType(165, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.btn_CloseApply.BeforeTouchSize = New System.Drawing.Size(100, 28)
        Me.btn_CloseApply.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_CloseApply.Enabled = False
        Me.btn_CloseApply.ForeColor = System.Drawing.Color.White
        Me.btn_CloseApply.IsBackStageButton = False
        Me.btn_CloseApply.Location = New System.Drawing.Point(139, 135)
        Me.btn_CloseApply.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btn_CloseApply.MetroColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(87, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.btn_CloseApply.Name = "btn_CloseApply"
        Me.btn_CloseApply.Size = New System.Drawing.Size(100, 28)
        Me.btn_CloseApply.TabIndex = 10
        Me.btn_CloseApply.Text = "Close"
        Me.btn_CloseApply.ThemeName = "Metro"
        Me.btn_CloseApply.UseVisualStyle = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(15, 42)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(347, 37)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Please wait while the template is applied and the Topic defaults are created."
        Me.Label1.UseWaitCursor = True
        '
        'Label2
        '
        Me.Label2.AutoEllipsis = True
        Me.Label2.Location = New System.Drawing.Point(15, 81)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(347, 16)
        Me.Label2.TabIndex = 8
        Me.Label2.UseWaitCursor = True
        '
        'frmApplyStylesProgress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(379, 180)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "frmApplyStylesProgress"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "frmApplyStylesProgress"
        Me.Panel1.ResumeLayout(False)
        CType(Me.pb1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents btn_CloseApply As Syncfusion.Windows.Forms.ButtonAdv
    Friend WithEvents pb1 As Syncfusion.Windows.Forms.Tools.ProgressBarAdv
End Class
End Namespace
