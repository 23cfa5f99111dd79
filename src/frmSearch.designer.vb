Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSearch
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

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.lblCaption2 = New System.Windows.Forms.Label
        Me.txtKeyword_Include = New System.Windows.Forms.TextBox
        Me.lblCaption3 = New System.Windows.Forms.Label
        Me.lblCaption4 = New System.Windows.Forms.Label
        Me.txtKeyword_ExactInclude = New System.Windows.Forms.TextBox
        Me.txtKeyword_Exclude = New System.Windows.Forms.TextBox
        Me.lblCaption1 = New System.Windows.Forms.Label
        Me.txtSearchIn_SpecifiedUID = New System.Windows.Forms.TextBox
        Me.optSearchIn_All = New System.Windows.Forms.RadioButton
        Me.optSearchIn_CurrentUser = New System.Windows.Forms.RadioButton
        Me.optSearchIn_SpecifiedUID = New System.Windows.Forms.RadioButton
        Me.txtDateRange_From = New System.Windows.Forms.DateTimePicker
        Me.lblCaption6 = New System.Windows.Forms.Label
        Me.txtDateRange_To = New System.Windows.Forms.DateTimePicker
        Me.btnDoWork = New System.Windows.Forms.Button
        Me.lblListViewPos = New System.Windows.Forms.Label
        Me.objStatusBar = New System.Windows.Forms.StatusStrip
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblStatusBarSpringer = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblAPI = New System.Windows.Forms.ToolStripStatusLabel
        Me.bw_DoWork = New System.ComponentModel.BackgroundWorker
        Me.chkDateRange = New System.Windows.Forms.CheckBox
        Me.btnLoadMore = New System.Windows.Forms.Button
        Me.bw_LoadMore = New System.ComponentModel.BackgroundWorker
        Me.grpPanel2 = New System.Windows.Forms.Panel
        Me.grpPanel1 = New System.Windows.Forms.Panel
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.objStatusBar.SuspendLayout()
        Me.grpPanel2.SuspendLayout()
        Me.grpPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblCaption2
        '
        Me.lblCaption2.Location = New System.Drawing.Point(12, 42)
        Me.lblCaption2.Name = "lblCaption2"
        Me.lblCaption2.Size = New System.Drawing.Size(100, 12)
        Me.lblCaption2.TabIndex = 6
        Me.lblCaption2.Text = "包含关键字："
        Me.lblCaption2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtKeyword_Include
        '
        Me.txtKeyword_Include.Location = New System.Drawing.Point(118, 39)
        Me.txtKeyword_Include.Name = "txtKeyword_Include"
        Me.txtKeyword_Include.Size = New System.Drawing.Size(494, 21)
        Me.txtKeyword_Include.TabIndex = 7
        '
        'lblCaption3
        '
        Me.lblCaption3.Location = New System.Drawing.Point(12, 69)
        Me.lblCaption3.Name = "lblCaption3"
        Me.lblCaption3.Size = New System.Drawing.Size(100, 12)
        Me.lblCaption3.TabIndex = 8
        Me.lblCaption3.Text = "精确包含："
        Me.lblCaption3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCaption4
        '
        Me.lblCaption4.Location = New System.Drawing.Point(12, 96)
        Me.lblCaption4.Name = "lblCaption4"
        Me.lblCaption4.Size = New System.Drawing.Size(100, 12)
        Me.lblCaption4.TabIndex = 10
        Me.lblCaption4.Text = "不包含关键字："
        Me.lblCaption4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtKeyword_ExactInclude
        '
        Me.txtKeyword_ExactInclude.Location = New System.Drawing.Point(118, 66)
        Me.txtKeyword_ExactInclude.Name = "txtKeyword_ExactInclude"
        Me.txtKeyword_ExactInclude.Size = New System.Drawing.Size(494, 21)
        Me.txtKeyword_ExactInclude.TabIndex = 9
        '
        'txtKeyword_Exclude
        '
        Me.txtKeyword_Exclude.Location = New System.Drawing.Point(118, 93)
        Me.txtKeyword_Exclude.Name = "txtKeyword_Exclude"
        Me.txtKeyword_Exclude.Size = New System.Drawing.Size(494, 21)
        Me.txtKeyword_Exclude.TabIndex = 11
        '
        'lblCaption1
        '
        Me.lblCaption1.Location = New System.Drawing.Point(12, 15)
        Me.lblCaption1.Name = "lblCaption1"
        Me.lblCaption1.Size = New System.Drawing.Size(100, 12)
        Me.lblCaption1.TabIndex = 0
        Me.lblCaption1.Text = "查找范围："
        Me.lblCaption1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSearchIn_SpecifiedUID
        '
        Me.txtSearchIn_SpecifiedUID.Location = New System.Drawing.Point(292, 2)
        Me.txtSearchIn_SpecifiedUID.Name = "txtSearchIn_SpecifiedUID"
        Me.txtSearchIn_SpecifiedUID.Size = New System.Drawing.Size(202, 21)
        Me.txtSearchIn_SpecifiedUID.TabIndex = 5
        '
        'optSearchIn_All
        '
        Me.optSearchIn_All.AutoSize = True
        Me.optSearchIn_All.Location = New System.Drawing.Point(0, 3)
        Me.optSearchIn_All.Name = "optSearchIn_All"
        Me.optSearchIn_All.Size = New System.Drawing.Size(71, 16)
        Me.optSearchIn_All.TabIndex = 2
        Me.optSearchIn_All.TabStop = True
        Me.optSearchIn_All.Text = "全站消息"
        Me.optSearchIn_All.UseVisualStyleBackColor = True
        '
        'optSearchIn_CurrentUser
        '
        Me.optSearchIn_CurrentUser.AutoSize = True
        Me.optSearchIn_CurrentUser.Location = New System.Drawing.Point(77, 3)
        Me.optSearchIn_CurrentUser.Name = "optSearchIn_CurrentUser"
        Me.optSearchIn_CurrentUser.Size = New System.Drawing.Size(71, 16)
        Me.optSearchIn_CurrentUser.TabIndex = 3
        Me.optSearchIn_CurrentUser.TabStop = True
        Me.optSearchIn_CurrentUser.Text = "我的消息"
        Me.optSearchIn_CurrentUser.UseVisualStyleBackColor = True
        '
        'optSearchIn_SpecifiedUID
        '
        Me.optSearchIn_SpecifiedUID.AutoSize = True
        Me.optSearchIn_SpecifiedUID.Location = New System.Drawing.Point(154, 3)
        Me.optSearchIn_SpecifiedUID.Name = "optSearchIn_SpecifiedUID"
        Me.optSearchIn_SpecifiedUID.Size = New System.Drawing.Size(143, 16)
        Me.optSearchIn_SpecifiedUID.TabIndex = 4
        Me.optSearchIn_SpecifiedUID.TabStop = True
        Me.optSearchIn_SpecifiedUID.Text = "以下ID的用户的消息："
        Me.optSearchIn_SpecifiedUID.UseVisualStyleBackColor = True
        '
        'txtDateRange_From
        '
        Me.txtDateRange_From.Location = New System.Drawing.Point(3, 3)
        Me.txtDateRange_From.Name = "txtDateRange_From"
        Me.txtDateRange_From.Size = New System.Drawing.Size(180, 21)
        Me.txtDateRange_From.TabIndex = 14
        '
        'lblCaption6
        '
        Me.lblCaption6.AutoSize = True
        Me.lblCaption6.Location = New System.Drawing.Point(189, 9)
        Me.lblCaption6.Name = "lblCaption6"
        Me.lblCaption6.Size = New System.Drawing.Size(17, 12)
        Me.lblCaption6.TabIndex = 15
        Me.lblCaption6.Text = "至"
        '
        'txtDateRange_To
        '
        Me.txtDateRange_To.Location = New System.Drawing.Point(212, 3)
        Me.txtDateRange_To.Name = "txtDateRange_To"
        Me.txtDateRange_To.Size = New System.Drawing.Size(180, 21)
        Me.txtDateRange_To.TabIndex = 16
        '
        'btnDoWork
        '
        Me.btnDoWork.Location = New System.Drawing.Point(512, 116)
        Me.btnDoWork.Name = "btnDoWork"
        Me.btnDoWork.Size = New System.Drawing.Size(100, 31)
        Me.btnDoWork.TabIndex = 17
        Me.btnDoWork.Text = "开始搜索"
        Me.btnDoWork.UseVisualStyleBackColor = True
        '
        'lblListViewPos
        '
        Me.lblListViewPos.BackColor = System.Drawing.Color.Silver
        Me.lblListViewPos.Location = New System.Drawing.Point(14, 150)
        Me.lblListViewPos.Name = "lblListViewPos"
        Me.lblListViewPos.Size = New System.Drawing.Size(598, 233)
        Me.lblListViewPos.TabIndex = 17
        Me.lblListViewPos.Text = "lblListViewPos ( TabIndex = 18 )"
        Me.lblListViewPos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'objStatusBar
        '
        Me.objStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus, Me.lblStatusBarSpringer, Me.lblAPI})
        Me.objStatusBar.Location = New System.Drawing.Point(0, 420)
        Me.objStatusBar.Name = "objStatusBar"
        Me.objStatusBar.Size = New System.Drawing.Size(624, 22)
        Me.objStatusBar.TabIndex = 20
        Me.objStatusBar.Text = "StatusStrip1"
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(134, 17)
        Me.lblStatus.Text = "ToolStripStatusLabel1"
        '
        'lblStatusBarSpringer
        '
        Me.lblStatusBarSpringer.Name = "lblStatusBarSpringer"
        Me.lblStatusBarSpringer.Size = New System.Drawing.Size(134, 17)
        Me.lblStatusBarSpringer.Text = "ToolStripStatusLabel2"
        '
        'lblAPI
        '
        Me.lblAPI.Name = "lblAPI"
        Me.lblAPI.Size = New System.Drawing.Size(134, 17)
        Me.lblAPI.Text = "ToolStripStatusLabel3"
        '
        'bw_DoWork
        '
        '
        'chkDateRange
        '
        Me.chkDateRange.Location = New System.Drawing.Point(16, 120)
        Me.chkDateRange.Name = "chkDateRange"
        Me.chkDateRange.Size = New System.Drawing.Size(100, 21)
        Me.chkDateRange.TabIndex = 12
        Me.chkDateRange.Text = "时间范围："
        Me.chkDateRange.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkDateRange.UseVisualStyleBackColor = True
        '
        'btnLoadMore
        '
        Me.btnLoadMore.Location = New System.Drawing.Point(16, 390)
        Me.btnLoadMore.Name = "btnLoadMore"
        Me.btnLoadMore.Size = New System.Drawing.Size(596, 23)
        Me.btnLoadMore.TabIndex = 19
        Me.btnLoadMore.Text = "加载更多消息"
        Me.btnLoadMore.UseVisualStyleBackColor = True
        '
        'bw_LoadMore
        '
        '
        'grpPanel2
        '
        Me.grpPanel2.Controls.Add(Me.txtDateRange_To)
        Me.grpPanel2.Controls.Add(Me.txtDateRange_From)
        Me.grpPanel2.Controls.Add(Me.lblCaption6)
        Me.grpPanel2.Location = New System.Drawing.Point(118, 116)
        Me.grpPanel2.Name = "grpPanel2"
        Me.grpPanel2.Size = New System.Drawing.Size(394, 28)
        Me.grpPanel2.TabIndex = 13
        '
        'grpPanel1
        '
        Me.grpPanel1.Controls.Add(Me.txtSearchIn_SpecifiedUID)
        Me.grpPanel1.Controls.Add(Me.optSearchIn_All)
        Me.grpPanel1.Controls.Add(Me.optSearchIn_CurrentUser)
        Me.grpPanel1.Controls.Add(Me.optSearchIn_SpecifiedUID)
        Me.grpPanel1.Location = New System.Drawing.Point(118, 8)
        Me.grpPanel1.Name = "grpPanel1"
        Me.grpPanel1.Size = New System.Drawing.Size(494, 25)
        Me.grpPanel1.TabIndex = 1
        '
        'objToolTip
        '
        '
        'frmSearch
        '
        Me.AcceptButton = Me.btnDoWork
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(624, 442)
        Me.Controls.Add(Me.grpPanel1)
        Me.Controls.Add(Me.grpPanel2)
        Me.Controls.Add(Me.btnLoadMore)
        Me.Controls.Add(Me.chkDateRange)
        Me.Controls.Add(Me.objStatusBar)
        Me.Controls.Add(Me.lblListViewPos)
        Me.Controls.Add(Me.btnDoWork)
        Me.Controls.Add(Me.lblCaption1)
        Me.Controls.Add(Me.txtKeyword_Exclude)
        Me.Controls.Add(Me.txtKeyword_ExactInclude)
        Me.Controls.Add(Me.lblCaption4)
        Me.Controls.Add(Me.lblCaption3)
        Me.Controls.Add(Me.txtKeyword_Include)
        Me.Controls.Add(Me.lblCaption2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.Name = "frmSearch"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmSearch"
        Me.objStatusBar.ResumeLayout(False)
        Me.objStatusBar.PerformLayout()
        Me.grpPanel2.ResumeLayout(False)
        Me.grpPanel2.PerformLayout()
        Me.grpPanel1.ResumeLayout(False)
        Me.grpPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCaption2 As System.Windows.Forms.Label
    Friend WithEvents txtKeyword_Include As System.Windows.Forms.TextBox
    Friend WithEvents lblCaption3 As System.Windows.Forms.Label
    Friend WithEvents lblCaption4 As System.Windows.Forms.Label
    Friend WithEvents txtKeyword_ExactInclude As System.Windows.Forms.TextBox
    Friend WithEvents txtKeyword_Exclude As System.Windows.Forms.TextBox
    Friend WithEvents lblCaption1 As System.Windows.Forms.Label
    Friend WithEvents txtSearchIn_SpecifiedUID As System.Windows.Forms.TextBox
    Friend WithEvents optSearchIn_All As System.Windows.Forms.RadioButton
    Friend WithEvents optSearchIn_CurrentUser As System.Windows.Forms.RadioButton
    Friend WithEvents optSearchIn_SpecifiedUID As System.Windows.Forms.RadioButton
    Friend WithEvents txtDateRange_From As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblCaption6 As System.Windows.Forms.Label
    Friend WithEvents txtDateRange_To As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnDoWork As System.Windows.Forms.Button
    Friend WithEvents lblListViewPos As System.Windows.Forms.Label
    Friend WithEvents objStatusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents bw_DoWork As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblStatusBarSpringer As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblAPI As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents chkDateRange As System.Windows.Forms.CheckBox
    Friend WithEvents btnLoadMore As System.Windows.Forms.Button
    Friend WithEvents bw_LoadMore As System.ComponentModel.BackgroundWorker
    Friend WithEvents grpPanel2 As System.Windows.Forms.Panel
    Friend WithEvents grpPanel1 As System.Windows.Forms.Panel
    Friend WithEvents objToolTip As System.Windows.Forms.ToolTip
End Class
