<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDataMan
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
        Me.grpDataSource = New System.Windows.Forms.GroupBox
        Me.lblSource_CurrentPage = New System.Windows.Forms.Label
        Me.lblCaption3 = New System.Windows.Forms.Label
        Me.btnSource_ContinueLoadData = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtSource_DataPerPage = New System.Windows.Forms.NumericUpDown
        Me.lblCaption2 = New System.Windows.Forms.Label
        Me.btnSource_PMOutbox = New System.Windows.Forms.Button
        Me.btnSource_PMInbox = New System.Windows.Forms.Button
        Me.btnSource_Fav = New System.Windows.Forms.Button
        Me.btnSource_Status = New System.Windows.Forms.Button
        Me.lblCaption1 = New System.Windows.Forms.Label
        Me.grpFilter = New System.Windows.Forms.GroupBox
        Me.txtFilter_Source = New System.Windows.Forms.TextBox
        Me.txtFilter_Sender = New System.Windows.Forms.TextBox
        Me.txtFilter_DateTo = New System.Windows.Forms.DateTimePicker
        Me.txtFilter_DateFrom = New System.Windows.Forms.DateTimePicker
        Me.txtFilter_Content = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkFilter_DateRange = New System.Windows.Forms.CheckBox
        Me.chkFilter_Faved = New System.Windows.Forms.CheckBox
        Me.chkFilter_Repost = New System.Windows.Forms.CheckBox
        Me.chkFilter_Sender = New System.Windows.Forms.CheckBox
        Me.chkFilter_Source = New System.Windows.Forms.CheckBox
        Me.chkFilter_IRT = New System.Windows.Forms.CheckBox
        Me.chkFilter_Content = New System.Windows.Forms.CheckBox
        Me.btnFilter_Apply = New System.Windows.Forms.Button
        Me.btnFilter_Undo = New System.Windows.Forms.Button
        Me.lblDataListViewPos = New System.Windows.Forms.Label
        Me.objStatusBar = New System.Windows.Forms.StatusStrip
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblStatusSpringer = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblAPI = New System.Windows.Forms.ToolStripStatusLabel
        Me.btnDataOP_DeleteAll = New System.Windows.Forms.Button
        Me.btnDataOP_Repost = New System.Windows.Forms.Button
        Me.btnDataOP_Delete = New System.Windows.Forms.Button
        Me.btnDataOP_Fav = New System.Windows.Forms.Button
        Me.lblOPListViewPos = New System.Windows.Forms.Label
        Me.btnOP_Execute = New System.Windows.Forms.Button
        Me.btnOP_Remove = New System.Windows.Forms.Button
        Me.btnDataOP_SelectAll = New System.Windows.Forms.Button
        Me.btnDataOP_SelectReverse = New System.Windows.Forms.Button
        Me.btnDataOP_SelectNone = New System.Windows.Forms.Button
        Me.btnOP_SelectNone = New System.Windows.Forms.Button
        Me.btnOP_SelectReverse = New System.Windows.Forms.Button
        Me.btnOP_SelectAll = New System.Windows.Forms.Button
        Me.bw_LoadData = New System.ComponentModel.BackgroundWorker
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.mnuDeleteAll = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuDeleteAll_Current = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDeleteAll_All = New System.Windows.Forms.ToolStripMenuItem
        Me.bw_DoOP = New System.ComponentModel.BackgroundWorker
        Me.bw_CreateTestData = New System.ComponentModel.BackgroundWorker
        Me.btnOP_RemoveAll = New System.Windows.Forms.Button
        Me.mnuDataOP = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuDataOP_Fav = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDataOP_Delete = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDataOP_Repost = New System.Windows.Forms.ToolStripMenuItem
        Me.btnOP_ResetFailure = New System.Windows.Forms.Button
        Me.lblOPGuide = New System.Windows.Forms.ToolStripStatusLabel
        Me.grpDataSource.SuspendLayout()
        CType(Me.txtSource_DataPerPage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpFilter.SuspendLayout()
        Me.objStatusBar.SuspendLayout()
        Me.mnuDeleteAll.SuspendLayout()
        Me.mnuDataOP.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpDataSource
        '
        Me.grpDataSource.Controls.Add(Me.lblSource_CurrentPage)
        Me.grpDataSource.Controls.Add(Me.lblCaption3)
        Me.grpDataSource.Controls.Add(Me.btnSource_ContinueLoadData)
        Me.grpDataSource.Controls.Add(Me.Label3)
        Me.grpDataSource.Controls.Add(Me.txtSource_DataPerPage)
        Me.grpDataSource.Controls.Add(Me.lblCaption2)
        Me.grpDataSource.Controls.Add(Me.btnSource_PMOutbox)
        Me.grpDataSource.Controls.Add(Me.btnSource_PMInbox)
        Me.grpDataSource.Controls.Add(Me.btnSource_Fav)
        Me.grpDataSource.Controls.Add(Me.btnSource_Status)
        Me.grpDataSource.Controls.Add(Me.lblCaption1)
        Me.grpDataSource.Location = New System.Drawing.Point(6, 6)
        Me.grpDataSource.Name = "grpDataSource"
        Me.grpDataSource.Size = New System.Drawing.Size(356, 100)
        Me.grpDataSource.TabIndex = 0
        Me.grpDataSource.TabStop = False
        Me.grpDataSource.Text = "grpDataSource"
        '
        'lblSource_CurrentPage
        '
        Me.lblSource_CurrentPage.Location = New System.Drawing.Point(203, 68)
        Me.lblSource_CurrentPage.Name = "lblSource_CurrentPage"
        Me.lblSource_CurrentPage.Size = New System.Drawing.Size(41, 12)
        Me.lblSource_CurrentPage.TabIndex = 10
        Me.lblSource_CurrentPage.Text = "0"
        '
        'lblCaption3
        '
        Me.lblCaption3.AutoSize = True
        Me.lblCaption3.Location = New System.Drawing.Point(155, 68)
        Me.lblCaption3.Name = "lblCaption3"
        Me.lblCaption3.Size = New System.Drawing.Size(53, 12)
        Me.lblCaption3.TabIndex = 9
        Me.lblCaption3.Text = "当前页："
        '
        'btnSource_ContinueLoadData
        '
        Me.btnSource_ContinueLoadData.Location = New System.Drawing.Point(250, 58)
        Me.btnSource_ContinueLoadData.Name = "btnSource_ContinueLoadData"
        Me.btnSource_ContinueLoadData.Size = New System.Drawing.Size(100, 33)
        Me.btnSource_ContinueLoadData.TabIndex = 11
        Me.btnSource_ContinueLoadData.Text = "继续加载"
        Me.btnSource_ContinueLoadData.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(108, 68)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 12)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "条消息"
        '
        'txtSource_DataPerPage
        '
        Me.txtSource_DataPerPage.Location = New System.Drawing.Point(52, 66)
        Me.txtSource_DataPerPage.Name = "txtSource_DataPerPage"
        Me.txtSource_DataPerPage.Size = New System.Drawing.Size(50, 21)
        Me.txtSource_DataPerPage.TabIndex = 7
        '
        'lblCaption2
        '
        Me.lblCaption2.AutoSize = True
        Me.lblCaption2.Location = New System.Drawing.Point(11, 68)
        Me.lblCaption2.Name = "lblCaption2"
        Me.lblCaption2.Size = New System.Drawing.Size(41, 12)
        Me.lblCaption2.TabIndex = 6
        Me.lblCaption2.Text = "每页："
        '
        'btnSource_PMOutbox
        '
        Me.btnSource_PMOutbox.Location = New System.Drawing.Point(278, 19)
        Me.btnSource_PMOutbox.Name = "btnSource_PMOutbox"
        Me.btnSource_PMOutbox.Size = New System.Drawing.Size(72, 34)
        Me.btnSource_PMOutbox.TabIndex = 5
        Me.btnSource_PMOutbox.Text = "发件箱"
        Me.btnSource_PMOutbox.UseVisualStyleBackColor = True
        '
        'btnSource_PMInbox
        '
        Me.btnSource_PMInbox.Location = New System.Drawing.Point(200, 19)
        Me.btnSource_PMInbox.Name = "btnSource_PMInbox"
        Me.btnSource_PMInbox.Size = New System.Drawing.Size(72, 34)
        Me.btnSource_PMInbox.TabIndex = 4
        Me.btnSource_PMInbox.Text = "收件箱"
        Me.btnSource_PMInbox.UseVisualStyleBackColor = True
        '
        'btnSource_Fav
        '
        Me.btnSource_Fav.Location = New System.Drawing.Point(129, 19)
        Me.btnSource_Fav.Name = "btnSource_Fav"
        Me.btnSource_Fav.Size = New System.Drawing.Size(65, 34)
        Me.btnSource_Fav.TabIndex = 3
        Me.btnSource_Fav.Text = "收藏"
        Me.btnSource_Fav.UseVisualStyleBackColor = True
        '
        'btnSource_Status
        '
        Me.btnSource_Status.Location = New System.Drawing.Point(58, 19)
        Me.btnSource_Status.Name = "btnSource_Status"
        Me.btnSource_Status.Size = New System.Drawing.Size(65, 34)
        Me.btnSource_Status.TabIndex = 2
        Me.btnSource_Status.Text = "消息"
        Me.btnSource_Status.UseVisualStyleBackColor = True
        '
        'lblCaption1
        '
        Me.lblCaption1.AutoSize = True
        Me.lblCaption1.Location = New System.Drawing.Point(11, 30)
        Me.lblCaption1.Name = "lblCaption1"
        Me.lblCaption1.Size = New System.Drawing.Size(41, 12)
        Me.lblCaption1.TabIndex = 1
        Me.lblCaption1.Text = "加载："
        '
        'grpFilter
        '
        Me.grpFilter.Controls.Add(Me.txtFilter_Source)
        Me.grpFilter.Controls.Add(Me.txtFilter_Sender)
        Me.grpFilter.Controls.Add(Me.txtFilter_DateTo)
        Me.grpFilter.Controls.Add(Me.txtFilter_DateFrom)
        Me.grpFilter.Controls.Add(Me.txtFilter_Content)
        Me.grpFilter.Controls.Add(Me.Label4)
        Me.grpFilter.Controls.Add(Me.chkFilter_DateRange)
        Me.grpFilter.Controls.Add(Me.chkFilter_Faved)
        Me.grpFilter.Controls.Add(Me.chkFilter_Repost)
        Me.grpFilter.Controls.Add(Me.chkFilter_Sender)
        Me.grpFilter.Controls.Add(Me.chkFilter_Source)
        Me.grpFilter.Controls.Add(Me.chkFilter_IRT)
        Me.grpFilter.Controls.Add(Me.chkFilter_Content)
        Me.grpFilter.Controls.Add(Me.btnFilter_Apply)
        Me.grpFilter.Controls.Add(Me.btnFilter_Undo)
        Me.grpFilter.Location = New System.Drawing.Point(368, 6)
        Me.grpFilter.Name = "grpFilter"
        Me.grpFilter.Size = New System.Drawing.Size(582, 100)
        Me.grpFilter.TabIndex = 12
        Me.grpFilter.TabStop = False
        Me.grpFilter.Text = "grpFilter"
        '
        'txtFilter_Source
        '
        Me.txtFilter_Source.Location = New System.Drawing.Point(364, 18)
        Me.txtFilter_Source.Name = "txtFilter_Source"
        Me.txtFilter_Source.Size = New System.Drawing.Size(138, 21)
        Me.txtFilter_Source.TabIndex = 19
        '
        'txtFilter_Sender
        '
        Me.txtFilter_Sender.Location = New System.Drawing.Point(156, 43)
        Me.txtFilter_Sender.Name = "txtFilter_Sender"
        Me.txtFilter_Sender.Size = New System.Drawing.Size(124, 21)
        Me.txtFilter_Sender.TabIndex = 17
        '
        'txtFilter_DateTo
        '
        Me.txtFilter_DateTo.Location = New System.Drawing.Point(347, 70)
        Me.txtFilter_DateTo.Name = "txtFilter_DateTo"
        Me.txtFilter_DateTo.Size = New System.Drawing.Size(155, 21)
        Me.txtFilter_DateTo.TabIndex = 26
        '
        'txtFilter_DateFrom
        '
        Me.txtFilter_DateFrom.Location = New System.Drawing.Point(156, 70)
        Me.txtFilter_DateFrom.Name = "txtFilter_DateFrom"
        Me.txtFilter_DateFrom.Size = New System.Drawing.Size(155, 21)
        Me.txtFilter_DateFrom.TabIndex = 24
        '
        'txtFilter_Content
        '
        Me.txtFilter_Content.Location = New System.Drawing.Point(156, 18)
        Me.txtFilter_Content.Name = "txtFilter_Content"
        Me.txtFilter_Content.Size = New System.Drawing.Size(124, 21)
        Me.txtFilter_Content.TabIndex = 15
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(321, 75)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(17, 12)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "至"
        '
        'chkFilter_DateRange
        '
        Me.chkFilter_DateRange.AutoSize = True
        Me.chkFilter_DateRange.Location = New System.Drawing.Point(78, 71)
        Me.chkFilter_DateRange.Name = "chkFilter_DateRange"
        Me.chkFilter_DateRange.Size = New System.Drawing.Size(84, 16)
        Me.chkFilter_DateRange.TabIndex = 23
        Me.chkFilter_DateRange.Text = "日期范围："
        Me.chkFilter_DateRange.UseVisualStyleBackColor = True
        '
        'chkFilter_Faved
        '
        Me.chkFilter_Faved.AutoSize = True
        Me.chkFilter_Faved.Location = New System.Drawing.Point(442, 45)
        Me.chkFilter_Faved.Name = "chkFilter_Faved"
        Me.chkFilter_Faved.Size = New System.Drawing.Size(60, 16)
        Me.chkFilter_Faved.TabIndex = 22
        Me.chkFilter_Faved.Text = "已收藏"
        Me.chkFilter_Faved.UseVisualStyleBackColor = True
        '
        'chkFilter_Repost
        '
        Me.chkFilter_Repost.AutoSize = True
        Me.chkFilter_Repost.Location = New System.Drawing.Point(364, 45)
        Me.chkFilter_Repost.Name = "chkFilter_Repost"
        Me.chkFilter_Repost.Size = New System.Drawing.Size(72, 16)
        Me.chkFilter_Repost.TabIndex = 21
        Me.chkFilter_Repost.Text = "转发消息"
        Me.chkFilter_Repost.UseVisualStyleBackColor = True
        '
        'chkFilter_Sender
        '
        Me.chkFilter_Sender.AutoSize = True
        Me.chkFilter_Sender.Location = New System.Drawing.Point(78, 45)
        Me.chkFilter_Sender.Name = "chkFilter_Sender"
        Me.chkFilter_Sender.Size = New System.Drawing.Size(84, 16)
        Me.chkFilter_Sender.TabIndex = 16
        Me.chkFilter_Sender.Text = "发送者含："
        Me.chkFilter_Sender.UseVisualStyleBackColor = True
        '
        'chkFilter_Source
        '
        Me.chkFilter_Source.AutoSize = True
        Me.chkFilter_Source.Location = New System.Drawing.Point(286, 20)
        Me.chkFilter_Source.Name = "chkFilter_Source"
        Me.chkFilter_Source.Size = New System.Drawing.Size(84, 16)
        Me.chkFilter_Source.TabIndex = 18
        Me.chkFilter_Source.Text = "发送来源："
        Me.chkFilter_Source.UseVisualStyleBackColor = True
        '
        'chkFilter_IRT
        '
        Me.chkFilter_IRT.AutoSize = True
        Me.chkFilter_IRT.Location = New System.Drawing.Point(286, 45)
        Me.chkFilter_IRT.Name = "chkFilter_IRT"
        Me.chkFilter_IRT.Size = New System.Drawing.Size(72, 16)
        Me.chkFilter_IRT.TabIndex = 20
        Me.chkFilter_IRT.Text = "回复他人"
        Me.chkFilter_IRT.UseVisualStyleBackColor = True
        '
        'chkFilter_Content
        '
        Me.chkFilter_Content.AutoSize = True
        Me.chkFilter_Content.Location = New System.Drawing.Point(78, 20)
        Me.chkFilter_Content.Name = "chkFilter_Content"
        Me.chkFilter_Content.Size = New System.Drawing.Size(84, 16)
        Me.chkFilter_Content.TabIndex = 14
        Me.chkFilter_Content.Text = "内容包含："
        Me.chkFilter_Content.UseVisualStyleBackColor = True
        '
        'btnFilter_Apply
        '
        Me.btnFilter_Apply.Location = New System.Drawing.Point(510, 14)
        Me.btnFilter_Apply.Name = "btnFilter_Apply"
        Me.btnFilter_Apply.Size = New System.Drawing.Size(66, 77)
        Me.btnFilter_Apply.TabIndex = 27
        Me.btnFilter_Apply.Text = "应用"
        Me.btnFilter_Apply.UseVisualStyleBackColor = True
        '
        'btnFilter_Undo
        '
        Me.btnFilter_Undo.Location = New System.Drawing.Point(6, 14)
        Me.btnFilter_Undo.Name = "btnFilter_Undo"
        Me.btnFilter_Undo.Size = New System.Drawing.Size(66, 77)
        Me.btnFilter_Undo.TabIndex = 13
        Me.btnFilter_Undo.Text = "撤销"
        Me.btnFilter_Undo.UseVisualStyleBackColor = True
        '
        'lblDataListViewPos
        '
        Me.lblDataListViewPos.BackColor = System.Drawing.Color.Silver
        Me.lblDataListViewPos.Location = New System.Drawing.Point(6, 109)
        Me.lblDataListViewPos.Name = "lblDataListViewPos"
        Me.lblDataListViewPos.Size = New System.Drawing.Size(944, 255)
        Me.lblDataListViewPos.TabIndex = 28
        Me.lblDataListViewPos.Text = "lblDataListViewPos"
        Me.lblDataListViewPos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'objStatusBar
        '
        Me.objStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblOPGuide, Me.lblStatus, Me.lblStatusSpringer, Me.lblAPI})
        Me.objStatusBar.Location = New System.Drawing.Point(0, 552)
        Me.objStatusBar.Name = "objStatusBar"
        Me.objStatusBar.Size = New System.Drawing.Size(954, 22)
        Me.objStatusBar.TabIndex = 2
        Me.objStatusBar.Text = "StatusStrip1"
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(59, 17)
        Me.lblStatus.Text = "lblStatus"
        '
        'lblStatusSpringer
        '
        Me.lblStatusSpringer.Name = "lblStatusSpringer"
        Me.lblStatusSpringer.Size = New System.Drawing.Size(107, 17)
        Me.lblStatusSpringer.Text = "lblStatusSpringer"
        '
        'lblAPI
        '
        Me.lblAPI.Name = "lblAPI"
        Me.lblAPI.Size = New System.Drawing.Size(41, 17)
        Me.lblAPI.Text = "lblAPI"
        '
        'btnDataOP_DeleteAll
        '
        Me.btnDataOP_DeleteAll.Location = New System.Drawing.Point(850, 369)
        Me.btnDataOP_DeleteAll.Name = "btnDataOP_DeleteAll"
        Me.btnDataOP_DeleteAll.Size = New System.Drawing.Size(100, 30)
        Me.btnDataOP_DeleteAll.TabIndex = 35
        Me.btnDataOP_DeleteAll.Text = "全部删除"
        Me.btnDataOP_DeleteAll.UseVisualStyleBackColor = True
        '
        'btnDataOP_Repost
        '
        Me.btnDataOP_Repost.Location = New System.Drawing.Point(744, 369)
        Me.btnDataOP_Repost.Name = "btnDataOP_Repost"
        Me.btnDataOP_Repost.Size = New System.Drawing.Size(100, 30)
        Me.btnDataOP_Repost.TabIndex = 34
        Me.btnDataOP_Repost.Text = "转发"
        Me.btnDataOP_Repost.UseVisualStyleBackColor = True
        '
        'btnDataOP_Delete
        '
        Me.btnDataOP_Delete.Location = New System.Drawing.Point(638, 369)
        Me.btnDataOP_Delete.Name = "btnDataOP_Delete"
        Me.btnDataOP_Delete.Size = New System.Drawing.Size(100, 30)
        Me.btnDataOP_Delete.TabIndex = 33
        Me.btnDataOP_Delete.Text = "删除"
        Me.btnDataOP_Delete.UseVisualStyleBackColor = True
        '
        'btnDataOP_Fav
        '
        Me.btnDataOP_Fav.Location = New System.Drawing.Point(532, 369)
        Me.btnDataOP_Fav.Name = "btnDataOP_Fav"
        Me.btnDataOP_Fav.Size = New System.Drawing.Size(100, 30)
        Me.btnDataOP_Fav.TabIndex = 32
        Me.btnDataOP_Fav.Text = "收藏/取消"
        Me.btnDataOP_Fav.UseVisualStyleBackColor = True
        '
        'lblOPListViewPos
        '
        Me.lblOPListViewPos.BackColor = System.Drawing.Color.Silver
        Me.lblOPListViewPos.Location = New System.Drawing.Point(4, 403)
        Me.lblOPListViewPos.Name = "lblOPListViewPos"
        Me.lblOPListViewPos.Size = New System.Drawing.Size(946, 110)
        Me.lblOPListViewPos.TabIndex = 36
        Me.lblOPListViewPos.Text = "lblOPListViewPos"
        Me.lblOPListViewPos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnOP_Execute
        '
        Me.btnOP_Execute.Location = New System.Drawing.Point(850, 517)
        Me.btnOP_Execute.Name = "btnOP_Execute"
        Me.btnOP_Execute.Size = New System.Drawing.Size(100, 30)
        Me.btnOP_Execute.TabIndex = 42
        Me.btnOP_Execute.Text = "执行所有"
        Me.btnOP_Execute.UseVisualStyleBackColor = True
        '
        'btnOP_Remove
        '
        Me.btnOP_Remove.Location = New System.Drawing.Point(532, 517)
        Me.btnOP_Remove.Name = "btnOP_Remove"
        Me.btnOP_Remove.Size = New System.Drawing.Size(100, 30)
        Me.btnOP_Remove.TabIndex = 40
        Me.btnOP_Remove.Text = "移除选定"
        Me.btnOP_Remove.UseVisualStyleBackColor = True
        '
        'btnDataOP_SelectAll
        '
        Me.btnDataOP_SelectAll.Location = New System.Drawing.Point(6, 369)
        Me.btnDataOP_SelectAll.Name = "btnDataOP_SelectAll"
        Me.btnDataOP_SelectAll.Size = New System.Drawing.Size(90, 30)
        Me.btnDataOP_SelectAll.TabIndex = 29
        Me.btnDataOP_SelectAll.Text = "全选"
        Me.btnDataOP_SelectAll.UseVisualStyleBackColor = True
        '
        'btnDataOP_SelectReverse
        '
        Me.btnDataOP_SelectReverse.Location = New System.Drawing.Point(102, 369)
        Me.btnDataOP_SelectReverse.Name = "btnDataOP_SelectReverse"
        Me.btnDataOP_SelectReverse.Size = New System.Drawing.Size(90, 30)
        Me.btnDataOP_SelectReverse.TabIndex = 30
        Me.btnDataOP_SelectReverse.Text = "反选"
        Me.btnDataOP_SelectReverse.UseVisualStyleBackColor = True
        '
        'btnDataOP_SelectNone
        '
        Me.btnDataOP_SelectNone.Location = New System.Drawing.Point(198, 369)
        Me.btnDataOP_SelectNone.Name = "btnDataOP_SelectNone"
        Me.btnDataOP_SelectNone.Size = New System.Drawing.Size(90, 30)
        Me.btnDataOP_SelectNone.TabIndex = 31
        Me.btnDataOP_SelectNone.Text = "取消所有"
        Me.btnDataOP_SelectNone.UseVisualStyleBackColor = True
        '
        'btnOP_SelectNone
        '
        Me.btnOP_SelectNone.Location = New System.Drawing.Point(198, 517)
        Me.btnOP_SelectNone.Name = "btnOP_SelectNone"
        Me.btnOP_SelectNone.Size = New System.Drawing.Size(90, 30)
        Me.btnOP_SelectNone.TabIndex = 39
        Me.btnOP_SelectNone.Text = "取消所有"
        Me.btnOP_SelectNone.UseVisualStyleBackColor = True
        '
        'btnOP_SelectReverse
        '
        Me.btnOP_SelectReverse.Location = New System.Drawing.Point(102, 516)
        Me.btnOP_SelectReverse.Name = "btnOP_SelectReverse"
        Me.btnOP_SelectReverse.Size = New System.Drawing.Size(90, 30)
        Me.btnOP_SelectReverse.TabIndex = 38
        Me.btnOP_SelectReverse.Text = "反选"
        Me.btnOP_SelectReverse.UseVisualStyleBackColor = True
        '
        'btnOP_SelectAll
        '
        Me.btnOP_SelectAll.Location = New System.Drawing.Point(6, 517)
        Me.btnOP_SelectAll.Name = "btnOP_SelectAll"
        Me.btnOP_SelectAll.Size = New System.Drawing.Size(90, 30)
        Me.btnOP_SelectAll.TabIndex = 37
        Me.btnOP_SelectAll.Text = "全选"
        Me.btnOP_SelectAll.UseVisualStyleBackColor = True
        '
        'bw_LoadData
        '
        '
        'mnuDeleteAll
        '
        Me.mnuDeleteAll.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDeleteAll_Current, Me.mnuDeleteAll_All})
        Me.mnuDeleteAll.Name = "mnuDeleteAll"
        Me.mnuDeleteAll.Size = New System.Drawing.Size(203, 48)
        '
        'mnuDeleteAll_Current
        '
        Me.mnuDeleteAll_Current.Name = "mnuDeleteAll_Current"
        Me.mnuDeleteAll_Current.Size = New System.Drawing.Size(202, 22)
        Me.mnuDeleteAll_Current.Text = "删除已加载的所有消息"
        '
        'mnuDeleteAll_All
        '
        Me.mnuDeleteAll_All.Name = "mnuDeleteAll_All"
        Me.mnuDeleteAll_All.Size = New System.Drawing.Size(202, 22)
        Me.mnuDeleteAll_All.Text = "删除当前类型的全部消息"
        '
        'bw_DoOP
        '
        '
        'bw_CreateTestData
        '
        '
        'btnOP_RemoveAll
        '
        Me.btnOP_RemoveAll.Location = New System.Drawing.Point(638, 516)
        Me.btnOP_RemoveAll.Name = "btnOP_RemoveAll"
        Me.btnOP_RemoveAll.Size = New System.Drawing.Size(100, 30)
        Me.btnOP_RemoveAll.TabIndex = 41
        Me.btnOP_RemoveAll.Text = "移除成功"
        Me.btnOP_RemoveAll.UseVisualStyleBackColor = True
        '
        'mnuDataOP
        '
        Me.mnuDataOP.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDataOP_Fav, Me.mnuDataOP_Delete, Me.mnuDataOP_Repost})
        Me.mnuDataOP.Name = "mnuDeleteAll"
        Me.mnuDataOP.Size = New System.Drawing.Size(149, 70)
        '
        'mnuDataOP_Fav
        '
        Me.mnuDataOP_Fav.Name = "mnuDataOP_Fav"
        Me.mnuDataOP_Fav.Size = New System.Drawing.Size(148, 22)
        Me.mnuDataOP_Fav.Text = "收藏/取消收藏"
        '
        'mnuDataOP_Delete
        '
        Me.mnuDataOP_Delete.Name = "mnuDataOP_Delete"
        Me.mnuDataOP_Delete.Size = New System.Drawing.Size(148, 22)
        Me.mnuDataOP_Delete.Text = "删除"
        '
        'mnuDataOP_Repost
        '
        Me.mnuDataOP_Repost.Name = "mnuDataOP_Repost"
        Me.mnuDataOP_Repost.Size = New System.Drawing.Size(148, 22)
        Me.mnuDataOP_Repost.Text = "转发"
        '
        'btnOP_ResetFailure
        '
        Me.btnOP_ResetFailure.Location = New System.Drawing.Point(744, 516)
        Me.btnOP_ResetFailure.Name = "btnOP_ResetFailure"
        Me.btnOP_ResetFailure.Size = New System.Drawing.Size(100, 30)
        Me.btnOP_ResetFailure.TabIndex = 43
        Me.btnOP_ResetFailure.Text = "重置失败"
        Me.btnOP_ResetFailure.UseVisualStyleBackColor = True
        '
        'lblOPGuide
        '
        Me.lblOPGuide.Name = "lblOPGuide"
        Me.lblOPGuide.Size = New System.Drawing.Size(65, 17)
        Me.lblOPGuide.Text = "lblOPGuide"
        '
        'frmDataMan
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(954, 574)
        Me.Controls.Add(Me.btnOP_ResetFailure)
        Me.Controls.Add(Me.btnOP_RemoveAll)
        Me.Controls.Add(Me.btnOP_SelectNone)
        Me.Controls.Add(Me.btnOP_SelectReverse)
        Me.Controls.Add(Me.btnOP_SelectAll)
        Me.Controls.Add(Me.btnDataOP_SelectNone)
        Me.Controls.Add(Me.btnDataOP_SelectReverse)
        Me.Controls.Add(Me.btnDataOP_SelectAll)
        Me.Controls.Add(Me.btnOP_Remove)
        Me.Controls.Add(Me.btnOP_Execute)
        Me.Controls.Add(Me.lblOPListViewPos)
        Me.Controls.Add(Me.btnDataOP_Fav)
        Me.Controls.Add(Me.btnDataOP_Delete)
        Me.Controls.Add(Me.btnDataOP_Repost)
        Me.Controls.Add(Me.btnDataOP_DeleteAll)
        Me.Controls.Add(Me.objStatusBar)
        Me.Controls.Add(Me.lblDataListViewPos)
        Me.Controls.Add(Me.grpFilter)
        Me.Controls.Add(Me.grpDataSource)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmDataMan"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmDataMan"
        Me.grpDataSource.ResumeLayout(False)
        Me.grpDataSource.PerformLayout()
        CType(Me.txtSource_DataPerPage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpFilter.ResumeLayout(False)
        Me.grpFilter.PerformLayout()
        Me.objStatusBar.ResumeLayout(False)
        Me.objStatusBar.PerformLayout()
        Me.mnuDeleteAll.ResumeLayout(False)
        Me.mnuDataOP.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpDataSource As System.Windows.Forms.GroupBox
    Friend WithEvents grpFilter As System.Windows.Forms.GroupBox
    Friend WithEvents lblDataListViewPos As System.Windows.Forms.Label
    Friend WithEvents objStatusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblStatusSpringer As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblAPI As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnDataOP_DeleteAll As System.Windows.Forms.Button
    Friend WithEvents btnDataOP_Repost As System.Windows.Forms.Button
    Friend WithEvents btnDataOP_Delete As System.Windows.Forms.Button
    Friend WithEvents btnDataOP_Fav As System.Windows.Forms.Button
    Friend WithEvents lblOPListViewPos As System.Windows.Forms.Label
    Friend WithEvents btnOP_Execute As System.Windows.Forms.Button
    Friend WithEvents btnOP_Remove As System.Windows.Forms.Button
    Friend WithEvents btnSource_ContinueLoadData As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSource_DataPerPage As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblCaption2 As System.Windows.Forms.Label
    Friend WithEvents btnSource_PMOutbox As System.Windows.Forms.Button
    Friend WithEvents btnSource_PMInbox As System.Windows.Forms.Button
    Friend WithEvents btnSource_Fav As System.Windows.Forms.Button
    Friend WithEvents btnSource_Status As System.Windows.Forms.Button
    Friend WithEvents lblCaption1 As System.Windows.Forms.Label
    Friend WithEvents btnFilter_Undo As System.Windows.Forms.Button
    Friend WithEvents btnFilter_Apply As System.Windows.Forms.Button
    Friend WithEvents chkFilter_Faved As System.Windows.Forms.CheckBox
    Friend WithEvents chkFilter_Repost As System.Windows.Forms.CheckBox
    Friend WithEvents chkFilter_IRT As System.Windows.Forms.CheckBox
    Friend WithEvents txtFilter_Sender As System.Windows.Forms.TextBox
    Friend WithEvents txtFilter_Content As System.Windows.Forms.TextBox
    Friend WithEvents chkFilter_Sender As System.Windows.Forms.CheckBox
    Friend WithEvents chkFilter_Source As System.Windows.Forms.CheckBox
    Friend WithEvents chkFilter_Content As System.Windows.Forms.CheckBox
    Friend WithEvents txtFilter_DateTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtFilter_DateFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkFilter_DateRange As System.Windows.Forms.CheckBox
    Friend WithEvents btnDataOP_SelectAll As System.Windows.Forms.Button
    Friend WithEvents btnDataOP_SelectReverse As System.Windows.Forms.Button
    Friend WithEvents btnDataOP_SelectNone As System.Windows.Forms.Button
    Friend WithEvents btnOP_SelectNone As System.Windows.Forms.Button
    Friend WithEvents btnOP_SelectReverse As System.Windows.Forms.Button
    Friend WithEvents btnOP_SelectAll As System.Windows.Forms.Button
    Friend WithEvents bw_LoadData As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblSource_CurrentPage As System.Windows.Forms.Label
    Friend WithEvents lblCaption3 As System.Windows.Forms.Label
    Friend WithEvents txtFilter_Source As System.Windows.Forms.TextBox
    Friend WithEvents objToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents mnuDeleteAll As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuDeleteAll_Current As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteAll_All As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bw_DoOP As System.ComponentModel.BackgroundWorker
    Friend WithEvents bw_CreateTestData As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnOP_RemoveAll As System.Windows.Forms.Button
    Friend WithEvents mnuDataOP As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuDataOP_Fav As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDataOP_Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDataOP_Repost As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnOP_ResetFailure As System.Windows.Forms.Button
    Friend WithEvents lblOPGuide As System.Windows.Forms.ToolStripStatusLabel
End Class
