<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBackup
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
        Me.components = New System.ComponentModel.Container()
        Me.objPanel1 = New System.Windows.Forms.Panel()
        Me.optDataType_Fav = New System.Windows.Forms.RadioButton()
        Me.optDataType_PM_Outbox = New System.Windows.Forms.RadioButton()
        Me.optDataType_PM_Inbox = New System.Windows.Forms.RadioButton()
        Me.optDataType_Status = New System.Windows.Forms.RadioButton()
        Me.lblCaption1 = New System.Windows.Forms.Label()
        Me.objPanel2 = New System.Windows.Forms.Panel()
        Me.lblCaption6 = New System.Windows.Forms.Label()
        Me.txtRange_To = New System.Windows.Forms.NumericUpDown()
        Me.lblCaption5 = New System.Windows.Forms.Label()
        Me.txtRange_From = New System.Windows.Forms.NumericUpDown()
        Me.optRange_Page = New System.Windows.Forms.RadioButton()
        Me.optRange_All = New System.Windows.Forms.RadioButton()
        Me.lblCaption2 = New System.Windows.Forms.Label()
        Me.objPanel4 = New System.Windows.Forms.Panel()
        Me.optSettings_DoNotExportInvalid = New System.Windows.Forms.CheckBox()
        Me.optSettings_ExportRepostOriginal = New System.Windows.Forms.CheckBox()
        Me.optSettings_ExportIRTOriginal = New System.Windows.Forms.CheckBox()
        Me.optSettings_DownloadRepostOriginal = New System.Windows.Forms.CheckBox()
        Me.optSettings_DownloadIRTOriginal = New System.Windows.Forms.CheckBox()
        Me.lblCaption4 = New System.Windows.Forms.Label()
        Me.objPanel3 = New System.Windows.Forms.Panel()
        Me.optExport_JSON = New System.Windows.Forms.RadioButton()
        Me.optExport_XML = New System.Windows.Forms.RadioButton()
        Me.optExport_HTML = New System.Windows.Forms.RadioButton()
        Me.optExport_TXT = New System.Windows.Forms.RadioButton()
        Me.lblCaption3 = New System.Windows.Forms.Label()
        Me.lstStatus = New System.Windows.Forms.ListBox()
        Me.btnDoWork = New System.Windows.Forms.Button()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.lblOneLineStatus = New System.Windows.Forms.Label()
        Me.bw_Worker = New System.ComponentModel.BackgroundWorker()
        Me.mnuExport = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuExport_ExportCurrent = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExport_ExportSaved = New System.Windows.Forms.ToolStripMenuItem()
        Me.objStatusBar = New System.Windows.Forms.StatusStrip()
        Me.lblStatus_spring = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblAPI = New System.Windows.Forms.ToolStripStatusLabel()
        Me.cmdOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.cmdSaveFile = New System.Windows.Forms.SaveFileDialog()
        Me.cmdFolder = New System.Windows.Forms.FolderBrowserDialog()
        Me.objPanel1.SuspendLayout()
        Me.objPanel2.SuspendLayout()
        CType(Me.txtRange_To, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtRange_From, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.objPanel4.SuspendLayout()
        Me.objPanel3.SuspendLayout()
        Me.mnuExport.SuspendLayout()
        Me.objStatusBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'objPanel1
        '
        Me.objPanel1.Controls.Add(Me.optDataType_Fav)
        Me.objPanel1.Controls.Add(Me.optDataType_PM_Outbox)
        Me.objPanel1.Controls.Add(Me.optDataType_PM_Inbox)
        Me.objPanel1.Controls.Add(Me.optDataType_Status)
        Me.objPanel1.Controls.Add(Me.lblCaption1)
        Me.objPanel1.Location = New System.Drawing.Point(6, 6)
        Me.objPanel1.Name = "objPanel1"
        Me.objPanel1.Size = New System.Drawing.Size(622, 24)
        Me.objPanel1.TabIndex = 1
        '
        'optDataType_Fav
        '
        Me.optDataType_Fav.AutoSize = True
        Me.optDataType_Fav.Location = New System.Drawing.Point(332, 4)
        Me.optDataType_Fav.Name = "optDataType_Fav"
        Me.optDataType_Fav.Size = New System.Drawing.Size(83, 16)
        Me.optDataType_Fav.TabIndex = 6
        Me.optDataType_Fav.TabStop = True
        Me.optDataType_Fav.Text = "收藏的消息"
        Me.optDataType_Fav.UseVisualStyleBackColor = True
        '
        'optDataType_PM_Outbox
        '
        Me.optDataType_PM_Outbox.AutoSize = True
        Me.optDataType_PM_Outbox.Location = New System.Drawing.Point(243, 4)
        Me.optDataType_PM_Outbox.Name = "optDataType_PM_Outbox"
        Me.optDataType_PM_Outbox.Size = New System.Drawing.Size(83, 16)
        Me.optDataType_PM_Outbox.TabIndex = 5
        Me.optDataType_PM_Outbox.TabStop = True
        Me.optDataType_PM_Outbox.Text = "私信发件箱"
        Me.optDataType_PM_Outbox.UseVisualStyleBackColor = True
        '
        'optDataType_PM_Inbox
        '
        Me.optDataType_PM_Inbox.AutoSize = True
        Me.optDataType_PM_Inbox.Location = New System.Drawing.Point(154, 4)
        Me.optDataType_PM_Inbox.Name = "optDataType_PM_Inbox"
        Me.optDataType_PM_Inbox.Size = New System.Drawing.Size(83, 16)
        Me.optDataType_PM_Inbox.TabIndex = 4
        Me.optDataType_PM_Inbox.TabStop = True
        Me.optDataType_PM_Inbox.Text = "私信收件箱"
        Me.optDataType_PM_Inbox.UseVisualStyleBackColor = True
        '
        'optDataType_Status
        '
        Me.optDataType_Status.AutoSize = True
        Me.optDataType_Status.Location = New System.Drawing.Point(77, 4)
        Me.optDataType_Status.Name = "optDataType_Status"
        Me.optDataType_Status.Size = New System.Drawing.Size(71, 16)
        Me.optDataType_Status.TabIndex = 3
        Me.optDataType_Status.TabStop = True
        Me.optDataType_Status.Text = "已发消息"
        Me.optDataType_Status.UseVisualStyleBackColor = True
        '
        'lblCaption1
        '
        Me.lblCaption1.AutoSize = True
        Me.lblCaption1.Location = New System.Drawing.Point(6, 6)
        Me.lblCaption1.Name = "lblCaption1"
        Me.lblCaption1.Size = New System.Drawing.Size(65, 12)
        Me.lblCaption1.TabIndex = 2
        Me.lblCaption1.Text = "备份内容："
        '
        'objPanel2
        '
        Me.objPanel2.Controls.Add(Me.lblCaption6)
        Me.objPanel2.Controls.Add(Me.txtRange_To)
        Me.objPanel2.Controls.Add(Me.lblCaption5)
        Me.objPanel2.Controls.Add(Me.txtRange_From)
        Me.objPanel2.Controls.Add(Me.optRange_Page)
        Me.objPanel2.Controls.Add(Me.optRange_All)
        Me.objPanel2.Controls.Add(Me.lblCaption2)
        Me.objPanel2.Location = New System.Drawing.Point(6, 36)
        Me.objPanel2.Name = "objPanel2"
        Me.objPanel2.Size = New System.Drawing.Size(622, 24)
        Me.objPanel2.TabIndex = 7
        '
        'lblCaption6
        '
        Me.lblCaption6.AutoSize = True
        Me.lblCaption6.Location = New System.Drawing.Point(448, 6)
        Me.lblCaption6.Name = "lblCaption6"
        Me.lblCaption6.Size = New System.Drawing.Size(17, 12)
        Me.lblCaption6.TabIndex = 14
        Me.lblCaption6.Text = "页"
        '
        'txtRange_To
        '
        Me.txtRange_To.Location = New System.Drawing.Point(379, 3)
        Me.txtRange_To.Name = "txtRange_To"
        Me.txtRange_To.Size = New System.Drawing.Size(63, 21)
        Me.txtRange_To.TabIndex = 13
        '
        'lblCaption5
        '
        Me.lblCaption5.AutoSize = True
        Me.lblCaption5.Location = New System.Drawing.Point(332, 6)
        Me.lblCaption5.Name = "lblCaption5"
        Me.lblCaption5.Size = New System.Drawing.Size(41, 12)
        Me.lblCaption5.TabIndex = 12
        Me.lblCaption5.Text = "页至第"
        '
        'txtRange_From
        '
        Me.txtRange_From.Location = New System.Drawing.Point(263, 3)
        Me.txtRange_From.Name = "txtRange_From"
        Me.txtRange_From.Size = New System.Drawing.Size(63, 21)
        Me.txtRange_From.TabIndex = 11
        '
        'optRange_Page
        '
        Me.optRange_Page.AutoSize = True
        Me.optRange_Page.Location = New System.Drawing.Point(154, 4)
        Me.optRange_Page.Name = "optRange_Page"
        Me.optRange_Page.Size = New System.Drawing.Size(107, 16)
        Me.optRange_Page.TabIndex = 10
        Me.optRange_Page.TabStop = True
        Me.optRange_Page.Text = "页码范围：从第"
        Me.optRange_Page.UseVisualStyleBackColor = True
        '
        'optRange_All
        '
        Me.optRange_All.AutoSize = True
        Me.optRange_All.Location = New System.Drawing.Point(77, 4)
        Me.optRange_All.Name = "optRange_All"
        Me.optRange_All.Size = New System.Drawing.Size(71, 16)
        Me.optRange_All.TabIndex = 9
        Me.optRange_All.TabStop = True
        Me.optRange_All.Text = "全部数据"
        Me.optRange_All.UseVisualStyleBackColor = True
        '
        'lblCaption2
        '
        Me.lblCaption2.AutoSize = True
        Me.lblCaption2.Location = New System.Drawing.Point(6, 6)
        Me.lblCaption2.Name = "lblCaption2"
        Me.lblCaption2.Size = New System.Drawing.Size(65, 12)
        Me.lblCaption2.TabIndex = 8
        Me.lblCaption2.Text = "备份范围："
        '
        'objPanel4
        '
        Me.objPanel4.Controls.Add(Me.optSettings_DoNotExportInvalid)
        Me.objPanel4.Controls.Add(Me.optSettings_ExportRepostOriginal)
        Me.objPanel4.Controls.Add(Me.optSettings_ExportIRTOriginal)
        Me.objPanel4.Controls.Add(Me.optSettings_DownloadRepostOriginal)
        Me.objPanel4.Controls.Add(Me.optSettings_DownloadIRTOriginal)
        Me.objPanel4.Controls.Add(Me.lblCaption4)
        Me.objPanel4.Location = New System.Drawing.Point(6, 96)
        Me.objPanel4.Name = "objPanel4"
        Me.objPanel4.Size = New System.Drawing.Size(622, 48)
        Me.objPanel4.TabIndex = 21
        '
        'optSettings_DoNotExportInvalid
        '
        Me.optSettings_DoNotExportInvalid.AutoSize = True
        Me.optSettings_DoNotExportInvalid.Location = New System.Drawing.Point(425, 6)
        Me.optSettings_DoNotExportInvalid.Name = "optSettings_DoNotExportInvalid"
        Me.optSettings_DoNotExportInvalid.Size = New System.Drawing.Size(168, 16)
        Me.optSettings_DoNotExportInvalid.TabIndex = 27
        Me.optSettings_DoNotExportInvalid.Text = "不导出幽灵信息等无效数据"
        Me.optSettings_DoNotExportInvalid.UseVisualStyleBackColor = True
        '
        'optSettings_ExportRepostOriginal
        '
        Me.optSettings_ExportRepostOriginal.AutoSize = True
        Me.optSettings_ExportRepostOriginal.Location = New System.Drawing.Point(251, 27)
        Me.optSettings_ExportRepostOriginal.Name = "optSettings_ExportRepostOriginal"
        Me.optSettings_ExportRepostOriginal.Size = New System.Drawing.Size(144, 16)
        Me.optSettings_ExportRepostOriginal.TabIndex = 26
        Me.optSettings_ExportRepostOriginal.Text = "导出转发消息的源消息"
        Me.optSettings_ExportRepostOriginal.UseVisualStyleBackColor = True
        '
        'optSettings_ExportIRTOriginal
        '
        Me.optSettings_ExportIRTOriginal.AutoSize = True
        Me.optSettings_ExportIRTOriginal.Location = New System.Drawing.Point(251, 6)
        Me.optSettings_ExportIRTOriginal.Name = "optSettings_ExportIRTOriginal"
        Me.optSettings_ExportIRTOriginal.Size = New System.Drawing.Size(168, 16)
        Me.optSettings_ExportIRTOriginal.TabIndex = 25
        Me.optSettings_ExportIRTOriginal.Text = "导出回复他人消息的源消息"
        Me.optSettings_ExportIRTOriginal.UseVisualStyleBackColor = True
        '
        'optSettings_DownloadRepostOriginal
        '
        Me.optSettings_DownloadRepostOriginal.AutoSize = True
        Me.optSettings_DownloadRepostOriginal.Location = New System.Drawing.Point(77, 27)
        Me.optSettings_DownloadRepostOriginal.Name = "optSettings_DownloadRepostOriginal"
        Me.optSettings_DownloadRepostOriginal.Size = New System.Drawing.Size(144, 16)
        Me.optSettings_DownloadRepostOriginal.TabIndex = 24
        Me.optSettings_DownloadRepostOriginal.Text = "下载转发消息的源消息"
        Me.optSettings_DownloadRepostOriginal.UseVisualStyleBackColor = True
        '
        'optSettings_DownloadIRTOriginal
        '
        Me.optSettings_DownloadIRTOriginal.AutoSize = True
        Me.optSettings_DownloadIRTOriginal.Location = New System.Drawing.Point(77, 5)
        Me.optSettings_DownloadIRTOriginal.Name = "optSettings_DownloadIRTOriginal"
        Me.optSettings_DownloadIRTOriginal.Size = New System.Drawing.Size(168, 16)
        Me.optSettings_DownloadIRTOriginal.TabIndex = 23
        Me.optSettings_DownloadIRTOriginal.Text = "下载回复他人消息的源消息"
        Me.optSettings_DownloadIRTOriginal.UseVisualStyleBackColor = True
        '
        'lblCaption4
        '
        Me.lblCaption4.AutoSize = True
        Me.lblCaption4.Location = New System.Drawing.Point(6, 6)
        Me.lblCaption4.Name = "lblCaption4"
        Me.lblCaption4.Size = New System.Drawing.Size(65, 12)
        Me.lblCaption4.TabIndex = 22
        Me.lblCaption4.Text = "其它选项："
        '
        'objPanel3
        '
        Me.objPanel3.Controls.Add(Me.optExport_JSON)
        Me.objPanel3.Controls.Add(Me.optExport_XML)
        Me.objPanel3.Controls.Add(Me.optExport_HTML)
        Me.objPanel3.Controls.Add(Me.optExport_TXT)
        Me.objPanel3.Controls.Add(Me.lblCaption3)
        Me.objPanel3.Location = New System.Drawing.Point(6, 66)
        Me.objPanel3.Name = "objPanel3"
        Me.objPanel3.Size = New System.Drawing.Size(622, 24)
        Me.objPanel3.TabIndex = 15
        '
        'optExport_JSON
        '
        Me.optExport_JSON.AutoSize = True
        Me.optExport_JSON.Location = New System.Drawing.Point(243, 4)
        Me.optExport_JSON.Name = "optExport_JSON"
        Me.optExport_JSON.Size = New System.Drawing.Size(47, 16)
        Me.optExport_JSON.TabIndex = 20
        Me.optExport_JSON.TabStop = True
        Me.optExport_JSON.Text = "JSON"
        Me.optExport_JSON.UseVisualStyleBackColor = True
        '
        'optExport_XML
        '
        Me.optExport_XML.AutoSize = True
        Me.optExport_XML.Location = New System.Drawing.Point(195, 4)
        Me.optExport_XML.Name = "optExport_XML"
        Me.optExport_XML.Size = New System.Drawing.Size(41, 16)
        Me.optExport_XML.TabIndex = 19
        Me.optExport_XML.TabStop = True
        Me.optExport_XML.Text = "XML"
        Me.optExport_XML.UseVisualStyleBackColor = True
        '
        'optExport_HTML
        '
        Me.optExport_HTML.AutoSize = True
        Me.optExport_HTML.Location = New System.Drawing.Point(142, 4)
        Me.optExport_HTML.Name = "optExport_HTML"
        Me.optExport_HTML.Size = New System.Drawing.Size(47, 16)
        Me.optExport_HTML.TabIndex = 18
        Me.optExport_HTML.TabStop = True
        Me.optExport_HTML.Text = "网页"
        Me.optExport_HTML.UseVisualStyleBackColor = True
        '
        'optExport_TXT
        '
        Me.optExport_TXT.AutoSize = True
        Me.optExport_TXT.Location = New System.Drawing.Point(77, 4)
        Me.optExport_TXT.Name = "optExport_TXT"
        Me.optExport_TXT.Size = New System.Drawing.Size(59, 16)
        Me.optExport_TXT.TabIndex = 17
        Me.optExport_TXT.TabStop = True
        Me.optExport_TXT.Text = "纯文本"
        Me.optExport_TXT.UseVisualStyleBackColor = True
        '
        'lblCaption3
        '
        Me.lblCaption3.AutoSize = True
        Me.lblCaption3.Location = New System.Drawing.Point(6, 6)
        Me.lblCaption3.Name = "lblCaption3"
        Me.lblCaption3.Size = New System.Drawing.Size(65, 12)
        Me.lblCaption3.TabIndex = 16
        Me.lblCaption3.Text = "导出类型："
        '
        'lstStatus
        '
        Me.lstStatus.FormattingEnabled = True
        Me.lstStatus.ItemHeight = 12
        Me.lstStatus.Location = New System.Drawing.Point(6, 188)
        Me.lstStatus.Name = "lstStatus"
        Me.lstStatus.Size = New System.Drawing.Size(622, 112)
        Me.lstStatus.TabIndex = 31
        '
        'btnDoWork
        '
        Me.btnDoWork.Location = New System.Drawing.Point(358, 150)
        Me.btnDoWork.Name = "btnDoWork"
        Me.btnDoWork.Size = New System.Drawing.Size(132, 32)
        Me.btnDoWork.TabIndex = 29
        Me.btnDoWork.Text = "btnDoWork"
        Me.btnDoWork.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(496, 150)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(132, 32)
        Me.btnExport.TabIndex = 30
        Me.btnExport.Text = "btnExport"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'lblOneLineStatus
        '
        Me.lblOneLineStatus.Location = New System.Drawing.Point(12, 158)
        Me.lblOneLineStatus.Name = "lblOneLineStatus"
        Me.lblOneLineStatus.Size = New System.Drawing.Size(340, 16)
        Me.lblOneLineStatus.TabIndex = 28
        Me.lblOneLineStatus.Text = "lblOneLineStatus"
        Me.lblOneLineStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'mnuExport
        '
        Me.mnuExport.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExport_ExportCurrent, Me.mnuExport_ExportSaved})
        Me.mnuExport.Name = "mnuExport"
        Me.mnuExport.Size = New System.Drawing.Size(194, 48)
        '
        'mnuExport_ExportCurrent
        '
        Me.mnuExport_ExportCurrent.Name = "mnuExport_ExportCurrent"
        Me.mnuExport_ExportCurrent.Size = New System.Drawing.Size(193, 22)
        Me.mnuExport_ExportCurrent.Text = "导出刚刚备份的数据"
        '
        'mnuExport_ExportSaved
        '
        Me.mnuExport_ExportSaved.Name = "mnuExport_ExportSaved"
        Me.mnuExport_ExportSaved.Size = New System.Drawing.Size(193, 22)
        Me.mnuExport_ExportSaved.Text = "导出以前备份的数据..."
        '
        'objStatusBar
        '
        Me.objStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus_spring, Me.lblAPI})
        Me.objStatusBar.Location = New System.Drawing.Point(0, 312)
        Me.objStatusBar.Name = "objStatusBar"
        Me.objStatusBar.Size = New System.Drawing.Size(634, 22)
        Me.objStatusBar.SizingGrip = False
        Me.objStatusBar.TabIndex = 32
        Me.objStatusBar.Text = "StatusStrip1"
        '
        'lblStatus_spring
        '
        Me.lblStatus_spring.Name = "lblStatus_spring"
        Me.lblStatus_spring.Size = New System.Drawing.Size(99, 17)
        Me.lblStatus_spring.Text = "lblStatus_spring"
        '
        'lblAPI
        '
        Me.lblAPI.Name = "lblAPI"
        Me.lblAPI.Size = New System.Drawing.Size(41, 17)
        Me.lblAPI.Text = "lblAPI"
        '
        'cmdOpenFile
        '
        Me.cmdOpenFile.FileName = "OpenFileDialog1"
        '
        'frmBackup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(634, 334)
        Me.Controls.Add(Me.objStatusBar)
        Me.Controls.Add(Me.lblOneLineStatus)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.btnDoWork)
        Me.Controls.Add(Me.lstStatus)
        Me.Controls.Add(Me.objPanel3)
        Me.Controls.Add(Me.objPanel4)
        Me.Controls.Add(Me.objPanel2)
        Me.Controls.Add(Me.objPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmBackup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmBackup"
        Me.objPanel1.ResumeLayout(False)
        Me.objPanel1.PerformLayout()
        Me.objPanel2.ResumeLayout(False)
        Me.objPanel2.PerformLayout()
        CType(Me.txtRange_To, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtRange_From, System.ComponentModel.ISupportInitialize).EndInit()
        Me.objPanel4.ResumeLayout(False)
        Me.objPanel4.PerformLayout()
        Me.objPanel3.ResumeLayout(False)
        Me.objPanel3.PerformLayout()
        Me.mnuExport.ResumeLayout(False)
        Me.objStatusBar.ResumeLayout(False)
        Me.objStatusBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents objPanel1 As System.Windows.Forms.Panel
    Friend WithEvents objPanel2 As System.Windows.Forms.Panel
    Friend WithEvents objPanel4 As System.Windows.Forms.Panel
    Friend WithEvents objPanel3 As System.Windows.Forms.Panel
    Friend WithEvents lstStatus As System.Windows.Forms.ListBox
    Friend WithEvents btnDoWork As System.Windows.Forms.Button
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents lblOneLineStatus As System.Windows.Forms.Label
    Friend WithEvents lblCaption1 As System.Windows.Forms.Label
    Friend WithEvents lblCaption2 As System.Windows.Forms.Label
    Friend WithEvents lblCaption4 As System.Windows.Forms.Label
    Friend WithEvents lblCaption3 As System.Windows.Forms.Label
    Friend WithEvents optDataType_Status As System.Windows.Forms.RadioButton
    Friend WithEvents optDataType_Fav As System.Windows.Forms.RadioButton
    Friend WithEvents optDataType_PM_Outbox As System.Windows.Forms.RadioButton
    Friend WithEvents optDataType_PM_Inbox As System.Windows.Forms.RadioButton
    Friend WithEvents lblCaption6 As System.Windows.Forms.Label
    Friend WithEvents txtRange_To As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblCaption5 As System.Windows.Forms.Label
    Friend WithEvents txtRange_From As System.Windows.Forms.NumericUpDown
    Friend WithEvents optRange_Page As System.Windows.Forms.RadioButton
    Friend WithEvents optRange_All As System.Windows.Forms.RadioButton
    Friend WithEvents optExport_JSON As System.Windows.Forms.RadioButton
    Friend WithEvents optExport_XML As System.Windows.Forms.RadioButton
    Friend WithEvents optExport_HTML As System.Windows.Forms.RadioButton
    Friend WithEvents optExport_TXT As System.Windows.Forms.RadioButton
    Friend WithEvents optSettings_ExportRepostOriginal As System.Windows.Forms.CheckBox
    Friend WithEvents optSettings_ExportIRTOriginal As System.Windows.Forms.CheckBox
    Friend WithEvents optSettings_DownloadRepostOriginal As System.Windows.Forms.CheckBox
    Friend WithEvents optSettings_DownloadIRTOriginal As System.Windows.Forms.CheckBox
    Friend WithEvents optSettings_DoNotExportInvalid As System.Windows.Forms.CheckBox
    Friend WithEvents bw_Worker As System.ComponentModel.BackgroundWorker
    Friend WithEvents mnuExport As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuExport_ExportCurrent As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExport_ExportSaved As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objStatusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus_spring As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblAPI As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents cmdOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmdSaveFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cmdFolder As System.Windows.Forms.FolderBrowserDialog
End Class
