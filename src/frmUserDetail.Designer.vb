Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUserDetail
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下例程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.imgAvatar = New System.Windows.Forms.PictureBox
        Me.lblName = New System.Windows.Forms.Label
        Me.lblCaption1 = New System.Windows.Forms.Label
        Me.lblCaption2 = New System.Windows.Forms.Label
        Me.lblCaption4 = New System.Windows.Forms.Label
        Me.lblCaption3 = New System.Windows.Forms.Label
        Me.lblCaption8 = New System.Windows.Forms.Label
        Me.lblCaption7 = New System.Windows.Forms.Label
        Me.lblCaption6 = New System.Windows.Forms.Label
        Me.lblCaption5 = New System.Windows.Forms.Label
        Me.lblValue8 = New System.Windows.Forms.Label
        Me.lblValue7 = New System.Windows.Forms.Label
        Me.lblValue6 = New System.Windows.Forms.Label
        Me.lblValue5 = New System.Windows.Forms.Label
        Me.lblValue4 = New System.Windows.Forms.Label
        Me.lblValue3 = New System.Windows.Forms.Label
        Me.lblValue2 = New System.Windows.Forms.Label
        Me.lblValue16 = New System.Windows.Forms.Label
        Me.lblValue15 = New System.Windows.Forms.Label
        Me.lblValue14 = New System.Windows.Forms.Label
        Me.lblCaption16 = New System.Windows.Forms.Label
        Me.lblCaption15 = New System.Windows.Forms.Label
        Me.lblCaption14 = New System.Windows.Forms.Label
        Me.lblCaption13 = New System.Windows.Forms.Label
        Me.lblCaption12 = New System.Windows.Forms.Label
        Me.lblCaption11 = New System.Windows.Forms.Label
        Me.lblCaption10 = New System.Windows.Forms.Label
        Me.lblCaption9 = New System.Windows.Forms.Label
        Me.lblValue9 = New System.Windows.Forms.LinkLabel
        Me.lblValue10 = New System.Windows.Forms.CheckBox
        Me.lblValue11 = New System.Windows.Forms.CheckBox
        Me.lblValue12 = New System.Windows.Forms.CheckBox
        Me.lblValue13 = New System.Windows.Forms.CheckBox
        Me.lblValue1 = New System.Windows.Forms.LinkLabel
        Me.bw_LoadAvatar = New System.ComponentModel.BackgroundWorker
        CType(Me.imgAvatar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imgAvatar
        '
        Me.imgAvatar.Location = New System.Drawing.Point(190, 10)
        Me.imgAvatar.Name = "imgAvatar"
        Me.imgAvatar.Size = New System.Drawing.Size(96, 96)
        Me.imgAvatar.TabIndex = 0
        Me.imgAvatar.TabStop = False
        '
        'lblName
        '
        Me.lblName.Font = New System.Drawing.Font("宋体", 16.0!)
        Me.lblName.Location = New System.Drawing.Point(22, 118)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(300, 24)
        Me.lblName.TabIndex = 1
        Me.lblName.Text = "锟斤拷锟斤拷锟斤拷锟斤拷"
        '
        'lblCaption1
        '
        Me.lblCaption1.Location = New System.Drawing.Point(24, 154)
        Me.lblCaption1.Name = "lblCaption1"
        Me.lblCaption1.Size = New System.Drawing.Size(75, 15)
        Me.lblCaption1.TabIndex = 2
        Me.lblCaption1.Text = "ID："
        '
        'lblCaption2
        '
        Me.lblCaption2.Location = New System.Drawing.Point(24, 179)
        Me.lblCaption2.Name = "lblCaption2"
        Me.lblCaption2.Size = New System.Drawing.Size(75, 15)
        Me.lblCaption2.TabIndex = 3
        Me.lblCaption2.Text = "ID："
        '
        'lblCaption4
        '
        Me.lblCaption4.Location = New System.Drawing.Point(24, 229)
        Me.lblCaption4.Name = "lblCaption4"
        Me.lblCaption4.Size = New System.Drawing.Size(75, 15)
        Me.lblCaption4.TabIndex = 5
        Me.lblCaption4.Text = "ID："
        '
        'lblCaption3
        '
        Me.lblCaption3.Location = New System.Drawing.Point(24, 204)
        Me.lblCaption3.Name = "lblCaption3"
        Me.lblCaption3.Size = New System.Drawing.Size(75, 15)
        Me.lblCaption3.TabIndex = 4
        Me.lblCaption3.Text = "ID："
        '
        'lblCaption8
        '
        Me.lblCaption8.Location = New System.Drawing.Point(24, 329)
        Me.lblCaption8.Name = "lblCaption8"
        Me.lblCaption8.Size = New System.Drawing.Size(75, 15)
        Me.lblCaption8.TabIndex = 9
        Me.lblCaption8.Text = "ID："
        '
        'lblCaption7
        '
        Me.lblCaption7.Location = New System.Drawing.Point(24, 304)
        Me.lblCaption7.Name = "lblCaption7"
        Me.lblCaption7.Size = New System.Drawing.Size(75, 15)
        Me.lblCaption7.TabIndex = 8
        Me.lblCaption7.Text = "ID："
        '
        'lblCaption6
        '
        Me.lblCaption6.Location = New System.Drawing.Point(24, 279)
        Me.lblCaption6.Name = "lblCaption6"
        Me.lblCaption6.Size = New System.Drawing.Size(75, 15)
        Me.lblCaption6.TabIndex = 7
        Me.lblCaption6.Text = "ID："
        '
        'lblCaption5
        '
        Me.lblCaption5.Location = New System.Drawing.Point(24, 254)
        Me.lblCaption5.Name = "lblCaption5"
        Me.lblCaption5.Size = New System.Drawing.Size(75, 15)
        Me.lblCaption5.TabIndex = 6
        Me.lblCaption5.Text = "ID："
        '
        'lblValue8
        '
        Me.lblValue8.Location = New System.Drawing.Point(105, 329)
        Me.lblValue8.Name = "lblValue8"
        Me.lblValue8.Size = New System.Drawing.Size(115, 15)
        Me.lblValue8.TabIndex = 17
        Me.lblValue8.Text = "ID："
        '
        'lblValue7
        '
        Me.lblValue7.Location = New System.Drawing.Point(105, 304)
        Me.lblValue7.Name = "lblValue7"
        Me.lblValue7.Size = New System.Drawing.Size(115, 15)
        Me.lblValue7.TabIndex = 16
        Me.lblValue7.Text = "ID："
        '
        'lblValue6
        '
        Me.lblValue6.Location = New System.Drawing.Point(105, 279)
        Me.lblValue6.Name = "lblValue6"
        Me.lblValue6.Size = New System.Drawing.Size(115, 15)
        Me.lblValue6.TabIndex = 15
        Me.lblValue6.Text = "ID："
        '
        'lblValue5
        '
        Me.lblValue5.Location = New System.Drawing.Point(105, 254)
        Me.lblValue5.Name = "lblValue5"
        Me.lblValue5.Size = New System.Drawing.Size(115, 15)
        Me.lblValue5.TabIndex = 14
        Me.lblValue5.Text = "ID："
        '
        'lblValue4
        '
        Me.lblValue4.Location = New System.Drawing.Point(105, 229)
        Me.lblValue4.Name = "lblValue4"
        Me.lblValue4.Size = New System.Drawing.Size(115, 15)
        Me.lblValue4.TabIndex = 13
        Me.lblValue4.Text = "ID："
        '
        'lblValue3
        '
        Me.lblValue3.Location = New System.Drawing.Point(105, 204)
        Me.lblValue3.Name = "lblValue3"
        Me.lblValue3.Size = New System.Drawing.Size(115, 15)
        Me.lblValue3.TabIndex = 12
        Me.lblValue3.Text = "ID："
        '
        'lblValue2
        '
        Me.lblValue2.Location = New System.Drawing.Point(105, 179)
        Me.lblValue2.Name = "lblValue2"
        Me.lblValue2.Size = New System.Drawing.Size(115, 15)
        Me.lblValue2.TabIndex = 11
        Me.lblValue2.Text = "ID："
        '
        'lblValue16
        '
        Me.lblValue16.Location = New System.Drawing.Point(307, 329)
        Me.lblValue16.Name = "lblValue16"
        Me.lblValue16.Size = New System.Drawing.Size(115, 15)
        Me.lblValue16.TabIndex = 33
        Me.lblValue16.Text = "ID："
        '
        'lblValue15
        '
        Me.lblValue15.Location = New System.Drawing.Point(307, 304)
        Me.lblValue15.Name = "lblValue15"
        Me.lblValue15.Size = New System.Drawing.Size(115, 15)
        Me.lblValue15.TabIndex = 32
        Me.lblValue15.Text = "ID："
        '
        'lblValue14
        '
        Me.lblValue14.Location = New System.Drawing.Point(307, 279)
        Me.lblValue14.Name = "lblValue14"
        Me.lblValue14.Size = New System.Drawing.Size(115, 15)
        Me.lblValue14.TabIndex = 31
        Me.lblValue14.Text = "ID："
        '
        'lblCaption16
        '
        Me.lblCaption16.Location = New System.Drawing.Point(226, 329)
        Me.lblCaption16.Name = "lblCaption16"
        Me.lblCaption16.Size = New System.Drawing.Size(75, 15)
        Me.lblCaption16.TabIndex = 25
        Me.lblCaption16.Text = "ID："
        '
        'lblCaption15
        '
        Me.lblCaption15.Location = New System.Drawing.Point(226, 304)
        Me.lblCaption15.Name = "lblCaption15"
        Me.lblCaption15.Size = New System.Drawing.Size(75, 15)
        Me.lblCaption15.TabIndex = 24
        Me.lblCaption15.Text = "ID："
        '
        'lblCaption14
        '
        Me.lblCaption14.Location = New System.Drawing.Point(226, 279)
        Me.lblCaption14.Name = "lblCaption14"
        Me.lblCaption14.Size = New System.Drawing.Size(75, 15)
        Me.lblCaption14.TabIndex = 23
        Me.lblCaption14.Text = "ID："
        '
        'lblCaption13
        '
        Me.lblCaption13.Location = New System.Drawing.Point(226, 254)
        Me.lblCaption13.Name = "lblCaption13"
        Me.lblCaption13.Size = New System.Drawing.Size(75, 15)
        Me.lblCaption13.TabIndex = 22
        Me.lblCaption13.Text = "ID："
        '
        'lblCaption12
        '
        Me.lblCaption12.Location = New System.Drawing.Point(226, 229)
        Me.lblCaption12.Name = "lblCaption12"
        Me.lblCaption12.Size = New System.Drawing.Size(75, 15)
        Me.lblCaption12.TabIndex = 21
        Me.lblCaption12.Text = "ID："
        '
        'lblCaption11
        '
        Me.lblCaption11.Location = New System.Drawing.Point(226, 204)
        Me.lblCaption11.Name = "lblCaption11"
        Me.lblCaption11.Size = New System.Drawing.Size(75, 15)
        Me.lblCaption11.TabIndex = 20
        Me.lblCaption11.Text = "ID："
        '
        'lblCaption10
        '
        Me.lblCaption10.Location = New System.Drawing.Point(226, 179)
        Me.lblCaption10.Name = "lblCaption10"
        Me.lblCaption10.Size = New System.Drawing.Size(75, 15)
        Me.lblCaption10.TabIndex = 19
        Me.lblCaption10.Text = "ID："
        '
        'lblCaption9
        '
        Me.lblCaption9.Location = New System.Drawing.Point(226, 154)
        Me.lblCaption9.Name = "lblCaption9"
        Me.lblCaption9.Size = New System.Drawing.Size(75, 15)
        Me.lblCaption9.TabIndex = 18
        Me.lblCaption9.Text = "ID："
        '
        'lblValue9
        '
        Me.lblValue9.Location = New System.Drawing.Point(307, 154)
        Me.lblValue9.Name = "lblValue9"
        Me.lblValue9.Size = New System.Drawing.Size(115, 15)
        Me.lblValue9.TabIndex = 34
        Me.lblValue9.TabStop = True
        Me.lblValue9.Text = "lblValue9"
        '
        'lblValue10
        '
        Me.lblValue10.Location = New System.Drawing.Point(309, 179)
        Me.lblValue10.Name = "lblValue10"
        Me.lblValue10.Size = New System.Drawing.Size(115, 15)
        Me.lblValue10.TabIndex = 35
        Me.lblValue10.Text = "lblValue10"
        Me.lblValue10.UseVisualStyleBackColor = True
        '
        'lblValue11
        '
        Me.lblValue11.Location = New System.Drawing.Point(309, 204)
        Me.lblValue11.Name = "lblValue11"
        Me.lblValue11.Size = New System.Drawing.Size(115, 15)
        Me.lblValue11.TabIndex = 36
        Me.lblValue11.Text = "lblValue11"
        Me.lblValue11.UseVisualStyleBackColor = True
        '
        'lblValue12
        '
        Me.lblValue12.Location = New System.Drawing.Point(309, 229)
        Me.lblValue12.Name = "lblValue12"
        Me.lblValue12.Size = New System.Drawing.Size(115, 15)
        Me.lblValue12.TabIndex = 37
        Me.lblValue12.Text = "lblValue12"
        Me.lblValue12.UseVisualStyleBackColor = True
        '
        'lblValue13
        '
        Me.lblValue13.Location = New System.Drawing.Point(309, 254)
        Me.lblValue13.Name = "lblValue13"
        Me.lblValue13.Size = New System.Drawing.Size(115, 15)
        Me.lblValue13.TabIndex = 38
        Me.lblValue13.Text = "lblValue13"
        Me.lblValue13.UseVisualStyleBackColor = True
        '
        'lblValue1
        '
        Me.lblValue1.Location = New System.Drawing.Point(105, 154)
        Me.lblValue1.Name = "lblValue1"
        Me.lblValue1.Size = New System.Drawing.Size(115, 15)
        Me.lblValue1.TabIndex = 39
        Me.lblValue1.TabStop = True
        Me.lblValue1.Text = "lblValue1"
        '
        'bw_LoadAvatar
        '
        '
        'frmUserDetail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(444, 358)
        Me.Controls.Add(Me.lblValue1)
        Me.Controls.Add(Me.lblValue13)
        Me.Controls.Add(Me.lblValue12)
        Me.Controls.Add(Me.lblValue11)
        Me.Controls.Add(Me.lblValue10)
        Me.Controls.Add(Me.lblValue9)
        Me.Controls.Add(Me.lblValue16)
        Me.Controls.Add(Me.lblValue15)
        Me.Controls.Add(Me.lblValue14)
        Me.Controls.Add(Me.lblCaption16)
        Me.Controls.Add(Me.lblCaption15)
        Me.Controls.Add(Me.lblCaption14)
        Me.Controls.Add(Me.lblCaption13)
        Me.Controls.Add(Me.lblCaption12)
        Me.Controls.Add(Me.lblCaption11)
        Me.Controls.Add(Me.lblCaption10)
        Me.Controls.Add(Me.lblCaption9)
        Me.Controls.Add(Me.lblValue8)
        Me.Controls.Add(Me.lblValue7)
        Me.Controls.Add(Me.lblValue6)
        Me.Controls.Add(Me.lblValue5)
        Me.Controls.Add(Me.lblValue4)
        Me.Controls.Add(Me.lblValue3)
        Me.Controls.Add(Me.lblValue2)
        Me.Controls.Add(Me.lblCaption8)
        Me.Controls.Add(Me.lblCaption7)
        Me.Controls.Add(Me.lblCaption6)
        Me.Controls.Add(Me.lblCaption5)
        Me.Controls.Add(Me.lblCaption4)
        Me.Controls.Add(Me.lblCaption3)
        Me.Controls.Add(Me.lblCaption2)
        Me.Controls.Add(Me.lblCaption1)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.imgAvatar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmUserDetail"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmUserDetail"
        CType(Me.imgAvatar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents imgAvatar As System.Windows.Forms.PictureBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblCaption1 As System.Windows.Forms.Label
    Friend WithEvents lblCaption2 As System.Windows.Forms.Label
    Friend WithEvents lblCaption4 As System.Windows.Forms.Label
    Friend WithEvents lblCaption3 As System.Windows.Forms.Label
    Friend WithEvents lblCaption8 As System.Windows.Forms.Label
    Friend WithEvents lblCaption7 As System.Windows.Forms.Label
    Friend WithEvents lblCaption6 As System.Windows.Forms.Label
    Friend WithEvents lblCaption5 As System.Windows.Forms.Label
    Friend WithEvents lblValue8 As System.Windows.Forms.Label
    Friend WithEvents lblValue7 As System.Windows.Forms.Label
    Friend WithEvents lblValue6 As System.Windows.Forms.Label
    Friend WithEvents lblValue5 As System.Windows.Forms.Label
    Friend WithEvents lblValue4 As System.Windows.Forms.Label
    Friend WithEvents lblValue3 As System.Windows.Forms.Label
    Friend WithEvents lblValue2 As System.Windows.Forms.Label
    Friend WithEvents lblValue16 As System.Windows.Forms.Label
    Friend WithEvents lblValue15 As System.Windows.Forms.Label
    Friend WithEvents lblValue14 As System.Windows.Forms.Label
    Friend WithEvents lblCaption16 As System.Windows.Forms.Label
    Friend WithEvents lblCaption15 As System.Windows.Forms.Label
    Friend WithEvents lblCaption14 As System.Windows.Forms.Label
    Friend WithEvents lblCaption13 As System.Windows.Forms.Label
    Friend WithEvents lblCaption12 As System.Windows.Forms.Label
    Friend WithEvents lblCaption11 As System.Windows.Forms.Label
    Friend WithEvents lblCaption10 As System.Windows.Forms.Label
    Friend WithEvents lblCaption9 As System.Windows.Forms.Label
    Friend WithEvents lblValue9 As System.Windows.Forms.LinkLabel
    Friend WithEvents lblValue10 As System.Windows.Forms.CheckBox
    Friend WithEvents lblValue11 As System.Windows.Forms.CheckBox
    Friend WithEvents lblValue12 As System.Windows.Forms.CheckBox
    Friend WithEvents lblValue13 As System.Windows.Forms.CheckBox
    Friend WithEvents lblValue1 As System.Windows.Forms.LinkLabel
    Friend WithEvents bw_LoadAvatar As System.ComponentModel.BackgroundWorker
End Class
