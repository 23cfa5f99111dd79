<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProfile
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
        Me.lblCaption1 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblCaption2 = New System.Windows.Forms.Label()
        Me.txtLocation = New System.Windows.Forms.TextBox()
        Me.lblCaption3 = New System.Windows.Forms.Label()
        Me.txtURL = New System.Windows.Forms.TextBox()
        Me.lblCaption4 = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.btnSubmit = New System.Windows.Forms.Button()
        Me.bw_Loader = New System.ComponentModel.BackgroundWorker()
        Me.objStatusBar = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.bw_Update = New System.ComponentModel.BackgroundWorker()
        Me.objStatusBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblCaption1
        '
        Me.lblCaption1.Location = New System.Drawing.Point(12, 15)
        Me.lblCaption1.Name = "lblCaption1"
        Me.lblCaption1.Size = New System.Drawing.Size(72, 12)
        Me.lblCaption1.TabIndex = 0
        Me.lblCaption1.Text = "昵称："
        Me.lblCaption1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(90, 12)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(200, 21)
        Me.txtName.TabIndex = 1
        '
        'lblCaption2
        '
        Me.lblCaption2.Location = New System.Drawing.Point(12, 42)
        Me.lblCaption2.Name = "lblCaption2"
        Me.lblCaption2.Size = New System.Drawing.Size(72, 12)
        Me.lblCaption2.TabIndex = 2
        Me.lblCaption2.Text = "所在地："
        Me.lblCaption2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtLocation
        '
        Me.txtLocation.Location = New System.Drawing.Point(90, 39)
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.Size = New System.Drawing.Size(200, 21)
        Me.txtLocation.TabIndex = 3
        '
        'lblCaption3
        '
        Me.lblCaption3.Location = New System.Drawing.Point(12, 69)
        Me.lblCaption3.Name = "lblCaption3"
        Me.lblCaption3.Size = New System.Drawing.Size(72, 12)
        Me.lblCaption3.TabIndex = 4
        Me.lblCaption3.Text = "个人网址："
        Me.lblCaption3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtURL
        '
        Me.txtURL.Location = New System.Drawing.Point(90, 66)
        Me.txtURL.Name = "txtURL"
        Me.txtURL.Size = New System.Drawing.Size(200, 21)
        Me.txtURL.TabIndex = 5
        '
        'lblCaption4
        '
        Me.lblCaption4.Location = New System.Drawing.Point(12, 96)
        Me.lblCaption4.Name = "lblCaption4"
        Me.lblCaption4.Size = New System.Drawing.Size(72, 12)
        Me.lblCaption4.TabIndex = 6
        Me.lblCaption4.Text = "自述："
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(12, 117)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(278, 145)
        Me.txtDescription.TabIndex = 7
        '
        'btnSubmit
        '
        Me.btnSubmit.Location = New System.Drawing.Point(12, 271)
        Me.btnSubmit.Name = "btnSubmit"
        Me.btnSubmit.Size = New System.Drawing.Size(276, 32)
        Me.btnSubmit.TabIndex = 8
        Me.btnSubmit.Text = "提交"
        Me.btnSubmit.UseVisualStyleBackColor = True
        '
        'bw_Loader
        '
        '
        'objStatusBar
        '
        Me.objStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus})
        Me.objStatusBar.Location = New System.Drawing.Point(0, 312)
        Me.objStatusBar.Name = "objStatusBar"
        Me.objStatusBar.Size = New System.Drawing.Size(300, 22)
        Me.objStatusBar.TabIndex = 9
        Me.objStatusBar.Text = "StatusStrip1"
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(57, 17)
        Me.lblStatus.Text = "lblStatus"
        '
        'bw_Update
        '
        '
        'frmProfile
        '
        Me.AcceptButton = Me.btnSubmit
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(300, 334)
        Me.Controls.Add(Me.objStatusBar)
        Me.Controls.Add(Me.btnSubmit)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.lblCaption4)
        Me.Controls.Add(Me.txtURL)
        Me.Controls.Add(Me.lblCaption3)
        Me.Controls.Add(Me.txtLocation)
        Me.Controls.Add(Me.lblCaption2)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblCaption1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmProfile"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "z"
        Me.objStatusBar.ResumeLayout(False)
        Me.objStatusBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCaption1 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblCaption2 As System.Windows.Forms.Label
    Friend WithEvents txtLocation As System.Windows.Forms.TextBox
    Friend WithEvents lblCaption3 As System.Windows.Forms.Label
    Friend WithEvents txtURL As System.Windows.Forms.TextBox
    Friend WithEvents lblCaption4 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents btnSubmit As System.Windows.Forms.Button
    Friend WithEvents bw_Loader As System.ComponentModel.BackgroundWorker
    Friend WithEvents objStatusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents bw_Update As System.ComponentModel.BackgroundWorker
End Class
