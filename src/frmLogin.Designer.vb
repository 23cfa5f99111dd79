<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogin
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
        Me.lblCaption1 = New System.Windows.Forms.Label
        Me.lblCaption2 = New System.Windows.Forms.Label
        Me.lblCaption3 = New System.Windows.Forms.Label
        Me.txtLogin_Usr = New System.Windows.Forms.TextBox
        Me.txtLogin_Pwd = New System.Windows.Forms.TextBox
        Me.btnLogin = New System.Windows.Forms.Button
        Me.lblStatus = New System.Windows.Forms.Label
        Me.imgLoading = New System.Windows.Forms.PictureBox
        Me.bw_Login = New System.ComponentModel.BackgroundWorker
        CType(Me.imgLoading, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblCaption1
        '
        Me.lblCaption1.AutoSize = True
        Me.lblCaption1.Location = New System.Drawing.Point(12, 9)
        Me.lblCaption1.Name = "lblCaption1"
        Me.lblCaption1.Size = New System.Drawing.Size(317, 12)
        Me.lblCaption1.TabIndex = 0
        Me.lblCaption1.Text = "请使用饭否的注册用户名、注册邮箱或已绑定手机进行登录"
        '
        'lblCaption2
        '
        Me.lblCaption2.AutoSize = True
        Me.lblCaption2.Location = New System.Drawing.Point(12, 38)
        Me.lblCaption2.Name = "lblCaption2"
        Me.lblCaption2.Size = New System.Drawing.Size(53, 12)
        Me.lblCaption2.TabIndex = 1
        Me.lblCaption2.Text = "登录名："
        '
        'lblCaption3
        '
        Me.lblCaption3.AutoSize = True
        Me.lblCaption3.Location = New System.Drawing.Point(12, 65)
        Me.lblCaption3.Name = "lblCaption3"
        Me.lblCaption3.Size = New System.Drawing.Size(53, 12)
        Me.lblCaption3.TabIndex = 2
        Me.lblCaption3.Text = "密　码："
        '
        'txtLogin_Usr
        '
        Me.txtLogin_Usr.Location = New System.Drawing.Point(61, 35)
        Me.txtLogin_Usr.Name = "txtLogin_Usr"
        Me.txtLogin_Usr.Size = New System.Drawing.Size(305, 21)
        Me.txtLogin_Usr.TabIndex = 3
        '
        'txtLogin_Pwd
        '
        Me.txtLogin_Pwd.Location = New System.Drawing.Point(61, 62)
        Me.txtLogin_Pwd.Name = "txtLogin_Pwd"
        Me.txtLogin_Pwd.Size = New System.Drawing.Size(305, 21)
        Me.txtLogin_Pwd.TabIndex = 4
        Me.txtLogin_Pwd.UseSystemPasswordChar = True
        '
        'btnLogin
        '
        Me.btnLogin.Location = New System.Drawing.Point(291, 89)
        Me.btnLogin.Name = "btnLogin"
        Me.btnLogin.Size = New System.Drawing.Size(75, 23)
        Me.btnLogin.TabIndex = 5
        Me.btnLogin.Text = "登录"
        Me.btnLogin.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(12, 94)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(216, 16)
        Me.lblStatus.TabIndex = 6
        Me.lblStatus.Text = "lblStatus"
        '
        'imgLoading
        '
        Me.imgLoading.Location = New System.Drawing.Point(269, 92)
        Me.imgLoading.Name = "imgLoading"
        Me.imgLoading.Size = New System.Drawing.Size(16, 16)
        Me.imgLoading.TabIndex = 7
        Me.imgLoading.TabStop = False
        '
        'frmLogin
        '
        Me.AcceptButton = Me.btnLogin
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(378, 121)
        Me.Controls.Add(Me.imgLoading)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.btnLogin)
        Me.Controls.Add(Me.txtLogin_Pwd)
        Me.Controls.Add(Me.txtLogin_Usr)
        Me.Controls.Add(Me.lblCaption3)
        Me.Controls.Add(Me.lblCaption2)
        Me.Controls.Add(Me.lblCaption1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmLogin"
        CType(Me.imgLoading, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCaption1 As System.Windows.Forms.Label
    Friend WithEvents lblCaption2 As System.Windows.Forms.Label
    Friend WithEvents lblCaption3 As System.Windows.Forms.Label
    Friend WithEvents txtLogin_Usr As System.Windows.Forms.TextBox
    Friend WithEvents txtLogin_Pwd As System.Windows.Forms.TextBox
    Friend WithEvents btnLogin As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents imgLoading As System.Windows.Forms.PictureBox
    Friend WithEvents bw_Login As System.ComponentModel.BackgroundWorker
End Class
