<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFollowMan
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
        Me.grpSource = New System.Windows.Forms.GroupBox()
        Me.btnSource_RefreshCurrent = New System.Windows.Forms.Button()
        Me.optSource_FollowRequest = New System.Windows.Forms.RadioButton()
        Me.btnSource_LoadAll = New System.Windows.Forms.Button()
        Me.btnSource_LoadByPage = New System.Windows.Forms.Button()
        Me.optSource_Blacklist = New System.Windows.Forms.RadioButton()
        Me.optSource_Foer = New System.Windows.Forms.RadioButton()
        Me.optSource_Fo = New System.Windows.Forms.RadioButton()
        Me.lblSource_CurrentPage = New System.Windows.Forms.Label()
        Me.lblCaption2 = New System.Windows.Forms.Label()
        Me.lblCaption1 = New System.Windows.Forms.Label()
        Me.grpFilter = New System.Windows.Forms.GroupBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.optFilter_Boolean_False = New System.Windows.Forms.RadioButton()
        Me.optFilter_Boolean_True = New System.Windows.Forms.RadioButton()
        Me.lblCaption4 = New System.Windows.Forms.Label()
        Me.lstFilter_BooleanType = New System.Windows.Forms.ComboBox()
        Me.chkFilter_Boolean = New System.Windows.Forms.CheckBox()
        Me.pnlFilter_Value = New System.Windows.Forms.Panel()
        Me.txtFilter_ValueValue = New System.Windows.Forms.NumericUpDown()
        Me.optFilter_Value_Larger = New System.Windows.Forms.RadioButton()
        Me.optFilter_Value_Equal = New System.Windows.Forms.RadioButton()
        Me.optFilter_Value_Smaller = New System.Windows.Forms.RadioButton()
        Me.lstFilter_ValueType = New System.Windows.Forms.ComboBox()
        Me.chkFilter_Value = New System.Windows.Forms.CheckBox()
        Me.pnlFilter_String = New System.Windows.Forms.Panel()
        Me.txtFilter_StringValue = New System.Windows.Forms.TextBox()
        Me.optFilter_String_Exclude = New System.Windows.Forms.RadioButton()
        Me.optFilter_String_Include = New System.Windows.Forms.RadioButton()
        Me.lblCaption3 = New System.Windows.Forms.Label()
        Me.lstFilter_StringType = New System.Windows.Forms.ComboBox()
        Me.chkFilter_String = New System.Windows.Forms.CheckBox()
        Me.btnFilter_Apply = New System.Windows.Forms.Button()
        Me.btnFilter_Undo = New System.Windows.Forms.Button()
        Me.lblDataListViewPos = New System.Windows.Forms.Label()
        Me.btnData_SelectAll = New System.Windows.Forms.Button()
        Me.btnData_SelectReverse = New System.Windows.Forms.Button()
        Me.btnData_SelectNone = New System.Windows.Forms.Button()
        Me.btnData_Follow = New System.Windows.Forms.Button()
        Me.btnData_CheckMutualFollow = New System.Windows.Forms.Button()
        Me.btnData_MakeBlackListed = New System.Windows.Forms.Button()
        Me.lblOPListViewPos = New System.Windows.Forms.Label()
        Me.btnOP_SelectNone = New System.Windows.Forms.Button()
        Me.btnOP_SelectReverse = New System.Windows.Forms.Button()
        Me.btnOP_SelectAll = New System.Windows.Forms.Button()
        Me.btnOP_DoWork = New System.Windows.Forms.Button()
        Me.btnOP_RemoveSuccess = New System.Windows.Forms.Button()
        Me.btnOP_RemoveSelected = New System.Windows.Forms.Button()
        Me.objStatusBar = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblStatusSpringer = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblAPI = New System.Windows.Forms.ToolStripStatusLabel()
        Me.objToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.mnuDataOP = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuDataOP_Follow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDataOP_Block = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDataOP_AccpetFollowReq = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDataOP_DenyFollowReq = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDataOP_CheckFriendship = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDataOP_CheckIfBlocked = New System.Windows.Forms.ToolStripMenuItem()
        Me.bw_LoadData = New System.ComponentModel.BackgroundWorker()
        Me.bw_DataListSort = New System.ComponentModel.BackgroundWorker()
        Me.bw_FriendshipCheck = New System.ComponentModel.BackgroundWorker()
        Me.bw_DoWork = New System.ComponentModel.BackgroundWorker()
        Me.btnData_ProcessFollowReq = New System.Windows.Forms.Button()
        Me.mnuProcessFollowReq = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuProcessFollowReq_Accept = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuProcessFollowReq_Deny = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnOP_ResetFailure = New System.Windows.Forms.Button()
        Me.lblOPGuide = New System.Windows.Forms.ToolStripStatusLabel()
        Me.grpSource.SuspendLayout()
        Me.grpFilter.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.pnlFilter_Value.SuspendLayout()
        CType(Me.txtFilter_ValueValue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFilter_String.SuspendLayout()
        Me.objStatusBar.SuspendLayout()
        Me.mnuDataOP.SuspendLayout()
        Me.mnuProcessFollowReq.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpSource
        '
        Me.grpSource.Controls.Add(Me.btnSource_RefreshCurrent)
        Me.grpSource.Controls.Add(Me.optSource_FollowRequest)
        Me.grpSource.Controls.Add(Me.btnSource_LoadAll)
        Me.grpSource.Controls.Add(Me.btnSource_LoadByPage)
        Me.grpSource.Controls.Add(Me.optSource_Blacklist)
        Me.grpSource.Controls.Add(Me.optSource_Foer)
        Me.grpSource.Controls.Add(Me.optSource_Fo)
        Me.grpSource.Controls.Add(Me.lblSource_CurrentPage)
        Me.grpSource.Controls.Add(Me.lblCaption2)
        Me.grpSource.Controls.Add(Me.lblCaption1)
        Me.grpSource.Location = New System.Drawing.Point(6, 6)
        Me.grpSource.Name = "grpSource"
        Me.grpSource.Size = New System.Drawing.Size(364, 100)
        Me.grpSource.TabIndex = 0
        Me.grpSource.TabStop = False
        Me.grpSource.Text = "grpSource"
        '
        'btnSource_RefreshCurrent
        '
        Me.btnSource_RefreshCurrent.Location = New System.Drawing.Point(313, 21)
        Me.btnSource_RefreshCurrent.Name = "btnSource_RefreshCurrent"
        Me.btnSource_RefreshCurrent.Size = New System.Drawing.Size(45, 30)
        Me.btnSource_RefreshCurrent.TabIndex = 6
        Me.btnSource_RefreshCurrent.UseVisualStyleBackColor = True
        '
        'optSource_FollowRequest
        '
        Me.optSource_FollowRequest.AutoSize = True
        Me.optSource_FollowRequest.Location = New System.Drawing.Point(236, 28)
        Me.optSource_FollowRequest.Name = "optSource_FollowRequest"
        Me.optSource_FollowRequest.Size = New System.Drawing.Size(71, 16)
        Me.optSource_FollowRequest.TabIndex = 5
        Me.optSource_FollowRequest.TabStop = True
        Me.optSource_FollowRequest.Text = "关注请求"
        Me.optSource_FollowRequest.UseVisualStyleBackColor = True
        '
        'btnSource_LoadAll
        '
        Me.btnSource_LoadAll.Location = New System.Drawing.Point(248, 58)
        Me.btnSource_LoadAll.Name = "btnSource_LoadAll"
        Me.btnSource_LoadAll.Size = New System.Drawing.Size(110, 30)
        Me.btnSource_LoadAll.TabIndex = 10
        Me.btnSource_LoadAll.Text = "全部加载"
        Me.btnSource_LoadAll.UseVisualStyleBackColor = True
        '
        'btnSource_LoadByPage
        '
        Me.btnSource_LoadByPage.Location = New System.Drawing.Point(128, 58)
        Me.btnSource_LoadByPage.Name = "btnSource_LoadByPage"
        Me.btnSource_LoadByPage.Size = New System.Drawing.Size(114, 30)
        Me.btnSource_LoadByPage.TabIndex = 9
        Me.btnSource_LoadByPage.Text = "开始/继续加载"
        Me.btnSource_LoadByPage.UseVisualStyleBackColor = True
        '
        'optSource_Blacklist
        '
        Me.optSource_Blacklist.AutoSize = True
        Me.optSource_Blacklist.Location = New System.Drawing.Point(171, 28)
        Me.optSource_Blacklist.Name = "optSource_Blacklist"
        Me.optSource_Blacklist.Size = New System.Drawing.Size(59, 16)
        Me.optSource_Blacklist.TabIndex = 4
        Me.optSource_Blacklist.TabStop = True
        Me.optSource_Blacklist.Text = "黑名单"
        Me.optSource_Blacklist.UseVisualStyleBackColor = True
        '
        'optSource_Foer
        '
        Me.optSource_Foer.AutoSize = True
        Me.optSource_Foer.Location = New System.Drawing.Point(106, 28)
        Me.optSource_Foer.Name = "optSource_Foer"
        Me.optSource_Foer.Size = New System.Drawing.Size(59, 16)
        Me.optSource_Foer.TabIndex = 3
        Me.optSource_Foer.TabStop = True
        Me.optSource_Foer.Text = "关注者"
        Me.optSource_Foer.UseVisualStyleBackColor = True
        '
        'optSource_Fo
        '
        Me.optSource_Fo.AutoSize = True
        Me.optSource_Fo.Location = New System.Drawing.Point(53, 28)
        Me.optSource_Fo.Name = "optSource_Fo"
        Me.optSource_Fo.Size = New System.Drawing.Size(47, 16)
        Me.optSource_Fo.TabIndex = 2
        Me.optSource_Fo.TabStop = True
        Me.optSource_Fo.Text = "关注"
        Me.optSource_Fo.UseVisualStyleBackColor = True
        '
        'lblSource_CurrentPage
        '
        Me.lblSource_CurrentPage.Location = New System.Drawing.Point(65, 67)
        Me.lblSource_CurrentPage.Name = "lblSource_CurrentPage"
        Me.lblSource_CurrentPage.Size = New System.Drawing.Size(51, 12)
        Me.lblSource_CurrentPage.TabIndex = 8
        Me.lblSource_CurrentPage.Text = "0"
        '
        'lblCaption2
        '
        Me.lblCaption2.AutoSize = True
        Me.lblCaption2.Location = New System.Drawing.Point(11, 67)
        Me.lblCaption2.Name = "lblCaption2"
        Me.lblCaption2.Size = New System.Drawing.Size(53, 12)
        Me.lblCaption2.TabIndex = 7
        Me.lblCaption2.Text = "当前页："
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
        Me.grpFilter.Controls.Add(Me.Panel3)
        Me.grpFilter.Controls.Add(Me.pnlFilter_Value)
        Me.grpFilter.Controls.Add(Me.pnlFilter_String)
        Me.grpFilter.Controls.Add(Me.btnFilter_Apply)
        Me.grpFilter.Controls.Add(Me.btnFilter_Undo)
        Me.grpFilter.Location = New System.Drawing.Point(376, 6)
        Me.grpFilter.Name = "grpFilter"
        Me.grpFilter.Size = New System.Drawing.Size(636, 100)
        Me.grpFilter.TabIndex = 11
        Me.grpFilter.TabStop = False
        Me.grpFilter.Text = "grpFilter"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.optFilter_Boolean_False)
        Me.Panel3.Controls.Add(Me.optFilter_Boolean_True)
        Me.Panel3.Controls.Add(Me.lblCaption4)
        Me.Panel3.Controls.Add(Me.lstFilter_BooleanType)
        Me.Panel3.Controls.Add(Me.chkFilter_Boolean)
        Me.Panel3.Location = New System.Drawing.Point(78, 72)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(391, 22)
        Me.Panel3.TabIndex = 27
        '
        'optFilter_Boolean_False
        '
        Me.optFilter_Boolean_False.AutoSize = True
        Me.optFilter_Boolean_False.Location = New System.Drawing.Point(301, 2)
        Me.optFilter_Boolean_False.Name = "optFilter_Boolean_False"
        Me.optFilter_Boolean_False.Size = New System.Drawing.Size(83, 16)
        Me.optFilter_Boolean_False.TabIndex = 32
        Me.optFilter_Boolean_False.TabStop = True
        Me.optFilter_Boolean_False.Text = "否（为空）"
        Me.optFilter_Boolean_False.UseVisualStyleBackColor = True
        '
        'optFilter_Boolean_True
        '
        Me.optFilter_Boolean_True.AutoSize = True
        Me.optFilter_Boolean_True.Location = New System.Drawing.Point(218, 2)
        Me.optFilter_Boolean_True.Name = "optFilter_Boolean_True"
        Me.optFilter_Boolean_True.Size = New System.Drawing.Size(83, 16)
        Me.optFilter_Boolean_True.TabIndex = 31
        Me.optFilter_Boolean_True.TabStop = True
        Me.optFilter_Boolean_True.Text = "是（有√）"
        Me.optFilter_Boolean_True.UseVisualStyleBackColor = True
        '
        'lblCaption4
        '
        Me.lblCaption4.AutoSize = True
        Me.lblCaption4.Location = New System.Drawing.Point(195, 4)
        Me.lblCaption4.Name = "lblCaption4"
        Me.lblCaption4.Size = New System.Drawing.Size(17, 12)
        Me.lblCaption4.TabIndex = 30
        Me.lblCaption4.Text = "为"
        '
        'lstFilter_BooleanType
        '
        Me.lstFilter_BooleanType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstFilter_BooleanType.FormattingEnabled = True
        Me.lstFilter_BooleanType.Location = New System.Drawing.Point(38, 1)
        Me.lstFilter_BooleanType.Name = "lstFilter_BooleanType"
        Me.lstFilter_BooleanType.Size = New System.Drawing.Size(151, 20)
        Me.lstFilter_BooleanType.TabIndex = 29
        '
        'chkFilter_Boolean
        '
        Me.chkFilter_Boolean.AutoSize = True
        Me.chkFilter_Boolean.Location = New System.Drawing.Point(3, 3)
        Me.chkFilter_Boolean.Name = "chkFilter_Boolean"
        Me.chkFilter_Boolean.Size = New System.Drawing.Size(36, 16)
        Me.chkFilter_Boolean.TabIndex = 28
        Me.chkFilter_Boolean.Text = "值"
        Me.chkFilter_Boolean.UseVisualStyleBackColor = True
        '
        'pnlFilter_Value
        '
        Me.pnlFilter_Value.Controls.Add(Me.txtFilter_ValueValue)
        Me.pnlFilter_Value.Controls.Add(Me.optFilter_Value_Larger)
        Me.pnlFilter_Value.Controls.Add(Me.optFilter_Value_Equal)
        Me.pnlFilter_Value.Controls.Add(Me.optFilter_Value_Smaller)
        Me.pnlFilter_Value.Controls.Add(Me.lstFilter_ValueType)
        Me.pnlFilter_Value.Controls.Add(Me.chkFilter_Value)
        Me.pnlFilter_Value.Location = New System.Drawing.Point(78, 45)
        Me.pnlFilter_Value.Name = "pnlFilter_Value"
        Me.pnlFilter_Value.Size = New System.Drawing.Size(480, 22)
        Me.pnlFilter_Value.TabIndex = 20
        '
        'txtFilter_ValueValue
        '
        Me.txtFilter_ValueValue.Location = New System.Drawing.Point(354, 1)
        Me.txtFilter_ValueValue.Name = "txtFilter_ValueValue"
        Me.txtFilter_ValueValue.Size = New System.Drawing.Size(126, 21)
        Me.txtFilter_ValueValue.TabIndex = 26
        '
        'optFilter_Value_Larger
        '
        Me.optFilter_Value_Larger.AutoSize = True
        Me.optFilter_Value_Larger.Location = New System.Drawing.Point(301, 3)
        Me.optFilter_Value_Larger.Name = "optFilter_Value_Larger"
        Me.optFilter_Value_Larger.Size = New System.Drawing.Size(47, 16)
        Me.optFilter_Value_Larger.TabIndex = 25
        Me.optFilter_Value_Larger.TabStop = True
        Me.optFilter_Value_Larger.Text = "大于"
        Me.optFilter_Value_Larger.UseVisualStyleBackColor = True
        '
        'optFilter_Value_Equal
        '
        Me.optFilter_Value_Equal.AutoSize = True
        Me.optFilter_Value_Equal.Location = New System.Drawing.Point(248, 3)
        Me.optFilter_Value_Equal.Name = "optFilter_Value_Equal"
        Me.optFilter_Value_Equal.Size = New System.Drawing.Size(47, 16)
        Me.optFilter_Value_Equal.TabIndex = 24
        Me.optFilter_Value_Equal.TabStop = True
        Me.optFilter_Value_Equal.Text = "等于"
        Me.optFilter_Value_Equal.UseVisualStyleBackColor = True
        '
        'optFilter_Value_Smaller
        '
        Me.optFilter_Value_Smaller.AutoSize = True
        Me.optFilter_Value_Smaller.Location = New System.Drawing.Point(195, 3)
        Me.optFilter_Value_Smaller.Name = "optFilter_Value_Smaller"
        Me.optFilter_Value_Smaller.Size = New System.Drawing.Size(47, 16)
        Me.optFilter_Value_Smaller.TabIndex = 23
        Me.optFilter_Value_Smaller.TabStop = True
        Me.optFilter_Value_Smaller.Text = "小于"
        Me.optFilter_Value_Smaller.UseVisualStyleBackColor = True
        '
        'lstFilter_ValueType
        '
        Me.lstFilter_ValueType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstFilter_ValueType.FormattingEnabled = True
        Me.lstFilter_ValueType.Location = New System.Drawing.Point(38, 1)
        Me.lstFilter_ValueType.Name = "lstFilter_ValueType"
        Me.lstFilter_ValueType.Size = New System.Drawing.Size(151, 20)
        Me.lstFilter_ValueType.TabIndex = 22
        '
        'chkFilter_Value
        '
        Me.chkFilter_Value.AutoSize = True
        Me.chkFilter_Value.Location = New System.Drawing.Point(3, 3)
        Me.chkFilter_Value.Name = "chkFilter_Value"
        Me.chkFilter_Value.Size = New System.Drawing.Size(36, 16)
        Me.chkFilter_Value.TabIndex = 21
        Me.chkFilter_Value.Text = "值"
        Me.chkFilter_Value.UseVisualStyleBackColor = True
        '
        'pnlFilter_String
        '
        Me.pnlFilter_String.Controls.Add(Me.txtFilter_StringValue)
        Me.pnlFilter_String.Controls.Add(Me.optFilter_String_Exclude)
        Me.pnlFilter_String.Controls.Add(Me.optFilter_String_Include)
        Me.pnlFilter_String.Controls.Add(Me.lblCaption3)
        Me.pnlFilter_String.Controls.Add(Me.lstFilter_StringType)
        Me.pnlFilter_String.Controls.Add(Me.chkFilter_String)
        Me.pnlFilter_String.Location = New System.Drawing.Point(78, 17)
        Me.pnlFilter_String.Name = "pnlFilter_String"
        Me.pnlFilter_String.Size = New System.Drawing.Size(480, 22)
        Me.pnlFilter_String.TabIndex = 13
        '
        'txtFilter_StringValue
        '
        Me.txtFilter_StringValue.Location = New System.Drawing.Point(336, 0)
        Me.txtFilter_StringValue.Name = "txtFilter_StringValue"
        Me.txtFilter_StringValue.Size = New System.Drawing.Size(144, 21)
        Me.txtFilter_StringValue.TabIndex = 19
        '
        'optFilter_String_Exclude
        '
        Me.optFilter_String_Exclude.AutoSize = True
        Me.optFilter_String_Exclude.Location = New System.Drawing.Point(271, 3)
        Me.optFilter_String_Exclude.Name = "optFilter_String_Exclude"
        Me.optFilter_String_Exclude.Size = New System.Drawing.Size(59, 16)
        Me.optFilter_String_Exclude.TabIndex = 18
        Me.optFilter_String_Exclude.TabStop = True
        Me.optFilter_String_Exclude.Text = "不包含"
        Me.optFilter_String_Exclude.UseVisualStyleBackColor = True
        '
        'optFilter_String_Include
        '
        Me.optFilter_String_Include.AutoSize = True
        Me.optFilter_String_Include.Location = New System.Drawing.Point(218, 3)
        Me.optFilter_String_Include.Name = "optFilter_String_Include"
        Me.optFilter_String_Include.Size = New System.Drawing.Size(47, 16)
        Me.optFilter_String_Include.TabIndex = 17
        Me.optFilter_String_Include.TabStop = True
        Me.optFilter_String_Include.Text = "包含"
        Me.optFilter_String_Include.UseVisualStyleBackColor = True
        '
        'lblCaption3
        '
        Me.lblCaption3.AutoSize = True
        Me.lblCaption3.Location = New System.Drawing.Point(195, 5)
        Me.lblCaption3.Name = "lblCaption3"
        Me.lblCaption3.Size = New System.Drawing.Size(17, 12)
        Me.lblCaption3.TabIndex = 16
        Me.lblCaption3.Text = "中"
        '
        'lstFilter_StringType
        '
        Me.lstFilter_StringType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstFilter_StringType.FormattingEnabled = True
        Me.lstFilter_StringType.Location = New System.Drawing.Point(38, 1)
        Me.lstFilter_StringType.Name = "lstFilter_StringType"
        Me.lstFilter_StringType.Size = New System.Drawing.Size(151, 20)
        Me.lstFilter_StringType.TabIndex = 15
        '
        'chkFilter_String
        '
        Me.chkFilter_String.AutoSize = True
        Me.chkFilter_String.Location = New System.Drawing.Point(3, 3)
        Me.chkFilter_String.Name = "chkFilter_String"
        Me.chkFilter_String.Size = New System.Drawing.Size(36, 16)
        Me.chkFilter_String.TabIndex = 14
        Me.chkFilter_String.Text = "在"
        Me.chkFilter_String.UseVisualStyleBackColor = True
        '
        'btnFilter_Apply
        '
        Me.btnFilter_Apply.Location = New System.Drawing.Point(564, 17)
        Me.btnFilter_Apply.Name = "btnFilter_Apply"
        Me.btnFilter_Apply.Size = New System.Drawing.Size(66, 77)
        Me.btnFilter_Apply.TabIndex = 33
        Me.btnFilter_Apply.Text = "应用"
        Me.btnFilter_Apply.UseVisualStyleBackColor = True
        '
        'btnFilter_Undo
        '
        Me.btnFilter_Undo.Location = New System.Drawing.Point(6, 17)
        Me.btnFilter_Undo.Name = "btnFilter_Undo"
        Me.btnFilter_Undo.Size = New System.Drawing.Size(66, 77)
        Me.btnFilter_Undo.TabIndex = 12
        Me.btnFilter_Undo.Text = "撤销"
        Me.btnFilter_Undo.UseVisualStyleBackColor = True
        '
        'lblDataListViewPos
        '
        Me.lblDataListViewPos.BackColor = System.Drawing.Color.Silver
        Me.lblDataListViewPos.Location = New System.Drawing.Point(6, 109)
        Me.lblDataListViewPos.Name = "lblDataListViewPos"
        Me.lblDataListViewPos.Size = New System.Drawing.Size(1006, 259)
        Me.lblDataListViewPos.TabIndex = 0
        Me.lblDataListViewPos.Text = "lblDataListViewPos ( TabIndex = 34 )"
        Me.lblDataListViewPos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnData_SelectAll
        '
        Me.btnData_SelectAll.Location = New System.Drawing.Point(6, 372)
        Me.btnData_SelectAll.Name = "btnData_SelectAll"
        Me.btnData_SelectAll.Size = New System.Drawing.Size(90, 30)
        Me.btnData_SelectAll.TabIndex = 35
        Me.btnData_SelectAll.Text = "全选"
        Me.btnData_SelectAll.UseVisualStyleBackColor = True
        '
        'btnData_SelectReverse
        '
        Me.btnData_SelectReverse.Location = New System.Drawing.Point(102, 372)
        Me.btnData_SelectReverse.Name = "btnData_SelectReverse"
        Me.btnData_SelectReverse.Size = New System.Drawing.Size(90, 30)
        Me.btnData_SelectReverse.TabIndex = 36
        Me.btnData_SelectReverse.Text = "反选"
        Me.btnData_SelectReverse.UseVisualStyleBackColor = True
        '
        'btnData_SelectNone
        '
        Me.btnData_SelectNone.Location = New System.Drawing.Point(198, 372)
        Me.btnData_SelectNone.Name = "btnData_SelectNone"
        Me.btnData_SelectNone.Size = New System.Drawing.Size(90, 30)
        Me.btnData_SelectNone.TabIndex = 37
        Me.btnData_SelectNone.Text = "取消所有"
        Me.btnData_SelectNone.UseVisualStyleBackColor = True
        '
        'btnData_Follow
        '
        Me.btnData_Follow.Location = New System.Drawing.Point(514, 372)
        Me.btnData_Follow.Name = "btnData_Follow"
        Me.btnData_Follow.Size = New System.Drawing.Size(120, 30)
        Me.btnData_Follow.TabIndex = 38
        Me.btnData_Follow.Text = "关注/取消关注"
        Me.btnData_Follow.UseVisualStyleBackColor = True
        '
        'btnData_CheckMutualFollow
        '
        Me.btnData_CheckMutualFollow.Location = New System.Drawing.Point(892, 372)
        Me.btnData_CheckMutualFollow.Name = "btnData_CheckMutualFollow"
        Me.btnData_CheckMutualFollow.Size = New System.Drawing.Size(120, 30)
        Me.btnData_CheckMutualFollow.TabIndex = 41
        Me.btnData_CheckMutualFollow.Text = "检查关注与拉黑"
        Me.btnData_CheckMutualFollow.UseVisualStyleBackColor = True
        '
        'btnData_MakeBlackListed
        '
        Me.btnData_MakeBlackListed.Location = New System.Drawing.Point(766, 372)
        Me.btnData_MakeBlackListed.Name = "btnData_MakeBlackListed"
        Me.btnData_MakeBlackListed.Size = New System.Drawing.Size(120, 30)
        Me.btnData_MakeBlackListed.TabIndex = 40
        Me.btnData_MakeBlackListed.Text = "拉黑/取消拉黑"
        Me.btnData_MakeBlackListed.UseVisualStyleBackColor = True
        '
        'lblOPListViewPos
        '
        Me.lblOPListViewPos.BackColor = System.Drawing.Color.Silver
        Me.lblOPListViewPos.Location = New System.Drawing.Point(6, 407)
        Me.lblOPListViewPos.Name = "lblOPListViewPos"
        Me.lblOPListViewPos.Size = New System.Drawing.Size(1006, 104)
        Me.lblOPListViewPos.TabIndex = 0
        Me.lblOPListViewPos.Text = "lblOPListViewPos ( TabIndex = 42 )"
        Me.lblOPListViewPos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnOP_SelectNone
        '
        Me.btnOP_SelectNone.Location = New System.Drawing.Point(198, 516)
        Me.btnOP_SelectNone.Name = "btnOP_SelectNone"
        Me.btnOP_SelectNone.Size = New System.Drawing.Size(90, 30)
        Me.btnOP_SelectNone.TabIndex = 45
        Me.btnOP_SelectNone.Text = "取消所有"
        Me.btnOP_SelectNone.UseVisualStyleBackColor = True
        '
        'btnOP_SelectReverse
        '
        Me.btnOP_SelectReverse.Location = New System.Drawing.Point(102, 516)
        Me.btnOP_SelectReverse.Name = "btnOP_SelectReverse"
        Me.btnOP_SelectReverse.Size = New System.Drawing.Size(90, 30)
        Me.btnOP_SelectReverse.TabIndex = 44
        Me.btnOP_SelectReverse.Text = "反选"
        Me.btnOP_SelectReverse.UseVisualStyleBackColor = True
        '
        'btnOP_SelectAll
        '
        Me.btnOP_SelectAll.Location = New System.Drawing.Point(6, 516)
        Me.btnOP_SelectAll.Name = "btnOP_SelectAll"
        Me.btnOP_SelectAll.Size = New System.Drawing.Size(90, 30)
        Me.btnOP_SelectAll.TabIndex = 43
        Me.btnOP_SelectAll.Text = "全选"
        Me.btnOP_SelectAll.UseVisualStyleBackColor = True
        '
        'btnOP_DoWork
        '
        Me.btnOP_DoWork.Location = New System.Drawing.Point(892, 516)
        Me.btnOP_DoWork.Name = "btnOP_DoWork"
        Me.btnOP_DoWork.Size = New System.Drawing.Size(120, 30)
        Me.btnOP_DoWork.TabIndex = 49
        Me.btnOP_DoWork.Text = "执行操作"
        Me.btnOP_DoWork.UseVisualStyleBackColor = True
        '
        'btnOP_RemoveSuccess
        '
        Me.btnOP_RemoveSuccess.Location = New System.Drawing.Point(640, 514)
        Me.btnOP_RemoveSuccess.Name = "btnOP_RemoveSuccess"
        Me.btnOP_RemoveSuccess.Size = New System.Drawing.Size(120, 30)
        Me.btnOP_RemoveSuccess.TabIndex = 47
        Me.btnOP_RemoveSuccess.Text = "移除成功"
        Me.btnOP_RemoveSuccess.UseVisualStyleBackColor = True
        '
        'btnOP_RemoveSelected
        '
        Me.btnOP_RemoveSelected.Location = New System.Drawing.Point(514, 514)
        Me.btnOP_RemoveSelected.Name = "btnOP_RemoveSelected"
        Me.btnOP_RemoveSelected.Size = New System.Drawing.Size(120, 30)
        Me.btnOP_RemoveSelected.TabIndex = 46
        Me.btnOP_RemoveSelected.Text = "移除选定"
        Me.btnOP_RemoveSelected.UseVisualStyleBackColor = True
        '
        'objStatusBar
        '
        Me.objStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblOPGuide, Me.lblStatus, Me.lblStatusSpringer, Me.lblAPI})
        Me.objStatusBar.Location = New System.Drawing.Point(0, 552)
        Me.objStatusBar.Name = "objStatusBar"
        Me.objStatusBar.Size = New System.Drawing.Size(1018, 22)
        Me.objStatusBar.TabIndex = 20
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
        'mnuDataOP
        '
        Me.mnuDataOP.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDataOP_Follow, Me.mnuDataOP_Block, Me.mnuDataOP_AccpetFollowReq, Me.mnuDataOP_DenyFollowReq, Me.mnuDataOP_CheckFriendship, Me.mnuDataOP_CheckIfBlocked})
        Me.mnuDataOP.Name = "mnuDataOP"
        Me.mnuDataOP.Size = New System.Drawing.Size(155, 136)
        '
        'mnuDataOP_Follow
        '
        Me.mnuDataOP_Follow.Name = "mnuDataOP_Follow"
        Me.mnuDataOP_Follow.Size = New System.Drawing.Size(154, 22)
        Me.mnuDataOP_Follow.Text = "关注/取消关注"
        '
        'mnuDataOP_Block
        '
        Me.mnuDataOP_Block.Name = "mnuDataOP_Block"
        Me.mnuDataOP_Block.Size = New System.Drawing.Size(154, 22)
        Me.mnuDataOP_Block.Text = "拉黑/取消拉黑"
        '
        'mnuDataOP_AccpetFollowReq
        '
        Me.mnuDataOP_AccpetFollowReq.Name = "mnuDataOP_AccpetFollowReq"
        Me.mnuDataOP_AccpetFollowReq.Size = New System.Drawing.Size(154, 22)
        Me.mnuDataOP_AccpetFollowReq.Text = "接受关注请求"
        '
        'mnuDataOP_DenyFollowReq
        '
        Me.mnuDataOP_DenyFollowReq.Name = "mnuDataOP_DenyFollowReq"
        Me.mnuDataOP_DenyFollowReq.Size = New System.Drawing.Size(154, 22)
        Me.mnuDataOP_DenyFollowReq.Text = "谢绝关注请求"
        '
        'mnuDataOP_CheckFriendship
        '
        Me.mnuDataOP_CheckFriendship.Name = "mnuDataOP_CheckFriendship"
        Me.mnuDataOP_CheckFriendship.Size = New System.Drawing.Size(154, 22)
        Me.mnuDataOP_CheckFriendship.Text = "检查关注及拉黑"
        '
        'mnuDataOP_CheckIfBlocked
        '
        Me.mnuDataOP_CheckIfBlocked.Name = "mnuDataOP_CheckIfBlocked"
        Me.mnuDataOP_CheckIfBlocked.Size = New System.Drawing.Size(154, 22)
        Me.mnuDataOP_CheckIfBlocked.Text = "检查是否已拉黑"
        '
        'bw_LoadData
        '
        '
        'bw_DataListSort
        '
        '
        'bw_FriendshipCheck
        '
        '
        'bw_DoWork
        '
        '
        'btnData_ProcessFollowReq
        '
        Me.btnData_ProcessFollowReq.Location = New System.Drawing.Point(640, 372)
        Me.btnData_ProcessFollowReq.Name = "btnData_ProcessFollowReq"
        Me.btnData_ProcessFollowReq.Size = New System.Drawing.Size(120, 30)
        Me.btnData_ProcessFollowReq.TabIndex = 39
        Me.btnData_ProcessFollowReq.Text = "处理关注请求"
        Me.btnData_ProcessFollowReq.UseVisualStyleBackColor = True
        '
        'mnuProcessFollowReq
        '
        Me.mnuProcessFollowReq.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuProcessFollowReq_Accept, Me.mnuProcessFollowReq_Deny})
        Me.mnuProcessFollowReq.Name = "mnuDataOP"
        Me.mnuProcessFollowReq.Size = New System.Drawing.Size(143, 48)
        '
        'mnuProcessFollowReq_Accept
        '
        Me.mnuProcessFollowReq_Accept.Name = "mnuProcessFollowReq_Accept"
        Me.mnuProcessFollowReq_Accept.Size = New System.Drawing.Size(142, 22)
        Me.mnuProcessFollowReq_Accept.Text = "接受关注请求"
        '
        'mnuProcessFollowReq_Deny
        '
        Me.mnuProcessFollowReq_Deny.Name = "mnuProcessFollowReq_Deny"
        Me.mnuProcessFollowReq_Deny.Size = New System.Drawing.Size(142, 22)
        Me.mnuProcessFollowReq_Deny.Text = "谢绝关注请求"
        '
        'btnOP_ResetFailure
        '
        Me.btnOP_ResetFailure.Location = New System.Drawing.Point(766, 514)
        Me.btnOP_ResetFailure.Name = "btnOP_ResetFailure"
        Me.btnOP_ResetFailure.Size = New System.Drawing.Size(120, 30)
        Me.btnOP_ResetFailure.TabIndex = 48
        Me.btnOP_ResetFailure.Text = "重置失败"
        Me.btnOP_ResetFailure.UseVisualStyleBackColor = True
        '
        'lblOPGuide
        '
        Me.lblOPGuide.Name = "lblOPGuide"
        Me.lblOPGuide.Size = New System.Drawing.Size(65, 17)
        Me.lblOPGuide.Text = "lblOPGuide"
        '
        'frmFollowMan
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1018, 574)
        Me.Controls.Add(Me.btnOP_ResetFailure)
        Me.Controls.Add(Me.btnData_ProcessFollowReq)
        Me.Controls.Add(Me.objStatusBar)
        Me.Controls.Add(Me.btnOP_DoWork)
        Me.Controls.Add(Me.btnOP_RemoveSuccess)
        Me.Controls.Add(Me.btnOP_RemoveSelected)
        Me.Controls.Add(Me.btnOP_SelectNone)
        Me.Controls.Add(Me.btnOP_SelectReverse)
        Me.Controls.Add(Me.btnOP_SelectAll)
        Me.Controls.Add(Me.lblOPListViewPos)
        Me.Controls.Add(Me.btnData_MakeBlackListed)
        Me.Controls.Add(Me.btnData_CheckMutualFollow)
        Me.Controls.Add(Me.btnData_Follow)
        Me.Controls.Add(Me.btnData_SelectNone)
        Me.Controls.Add(Me.btnData_SelectReverse)
        Me.Controls.Add(Me.btnData_SelectAll)
        Me.Controls.Add(Me.lblDataListViewPos)
        Me.Controls.Add(Me.grpFilter)
        Me.Controls.Add(Me.grpSource)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmFollowMan"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmFollowMan"
        Me.grpSource.ResumeLayout(False)
        Me.grpSource.PerformLayout()
        Me.grpFilter.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.pnlFilter_Value.ResumeLayout(False)
        Me.pnlFilter_Value.PerformLayout()
        CType(Me.txtFilter_ValueValue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFilter_String.ResumeLayout(False)
        Me.pnlFilter_String.PerformLayout()
        Me.objStatusBar.ResumeLayout(False)
        Me.objStatusBar.PerformLayout()
        Me.mnuDataOP.ResumeLayout(False)
        Me.mnuProcessFollowReq.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpSource As System.Windows.Forms.GroupBox
    Friend WithEvents grpFilter As System.Windows.Forms.GroupBox
    Friend WithEvents lblDataListViewPos As System.Windows.Forms.Label
    Friend WithEvents btnData_SelectAll As System.Windows.Forms.Button
    Friend WithEvents btnData_SelectReverse As System.Windows.Forms.Button
    Friend WithEvents btnData_SelectNone As System.Windows.Forms.Button
    Friend WithEvents btnData_Follow As System.Windows.Forms.Button
    Friend WithEvents btnData_CheckMutualFollow As System.Windows.Forms.Button
    Friend WithEvents btnData_MakeBlackListed As System.Windows.Forms.Button
    Friend WithEvents lblOPListViewPos As System.Windows.Forms.Label
    Friend WithEvents btnOP_SelectNone As System.Windows.Forms.Button
    Friend WithEvents btnOP_SelectReverse As System.Windows.Forms.Button
    Friend WithEvents btnOP_SelectAll As System.Windows.Forms.Button
    Friend WithEvents btnOP_DoWork As System.Windows.Forms.Button
    Friend WithEvents btnOP_RemoveSuccess As System.Windows.Forms.Button
    Friend WithEvents btnOP_RemoveSelected As System.Windows.Forms.Button
    Friend WithEvents lblCaption1 As System.Windows.Forms.Label
    Friend WithEvents objStatusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblStatusSpringer As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblAPI As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents pnlFilter_String As System.Windows.Forms.Panel
    Friend WithEvents lstFilter_StringType As System.Windows.Forms.ComboBox
    Friend WithEvents chkFilter_String As System.Windows.Forms.CheckBox
    Friend WithEvents btnFilter_Apply As System.Windows.Forms.Button
    Friend WithEvents btnFilter_Undo As System.Windows.Forms.Button
    Friend WithEvents txtFilter_StringValue As System.Windows.Forms.TextBox
    Friend WithEvents optFilter_String_Exclude As System.Windows.Forms.RadioButton
    Friend WithEvents optFilter_String_Include As System.Windows.Forms.RadioButton
    Friend WithEvents lblCaption3 As System.Windows.Forms.Label
    Friend WithEvents pnlFilter_Value As System.Windows.Forms.Panel
    Friend WithEvents txtFilter_ValueValue As System.Windows.Forms.NumericUpDown
    Friend WithEvents optFilter_Value_Larger As System.Windows.Forms.RadioButton
    Friend WithEvents optFilter_Value_Equal As System.Windows.Forms.RadioButton
    Friend WithEvents optFilter_Value_Smaller As System.Windows.Forms.RadioButton
    Friend WithEvents lstFilter_ValueType As System.Windows.Forms.ComboBox
    Friend WithEvents chkFilter_Value As System.Windows.Forms.CheckBox
    Friend WithEvents objToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents lblSource_CurrentPage As System.Windows.Forms.Label
    Friend WithEvents lblCaption2 As System.Windows.Forms.Label
    Friend WithEvents mnuDataOP As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents optSource_Blacklist As System.Windows.Forms.RadioButton
    Friend WithEvents optSource_Foer As System.Windows.Forms.RadioButton
    Friend WithEvents optSource_Fo As System.Windows.Forms.RadioButton
    Friend WithEvents btnSource_LoadAll As System.Windows.Forms.Button
    Friend WithEvents btnSource_LoadByPage As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents optFilter_Boolean_False As System.Windows.Forms.RadioButton
    Friend WithEvents optFilter_Boolean_True As System.Windows.Forms.RadioButton
    Friend WithEvents chkFilter_Boolean As System.Windows.Forms.CheckBox
    Friend WithEvents bw_LoadData As System.ComponentModel.BackgroundWorker
    Friend WithEvents bw_DataListSort As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblCaption4 As System.Windows.Forms.Label
    Friend WithEvents lstFilter_BooleanType As System.Windows.Forms.ComboBox
    Friend WithEvents mnuDataOP_Follow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDataOP_Block As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bw_FriendshipCheck As System.ComponentModel.BackgroundWorker
    Friend WithEvents mnuDataOP_CheckFriendship As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDataOP_CheckIfBlocked As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bw_DoWork As System.ComponentModel.BackgroundWorker
    Friend WithEvents optSource_FollowRequest As System.Windows.Forms.RadioButton
    Friend WithEvents btnData_ProcessFollowReq As System.Windows.Forms.Button
    Friend WithEvents mnuProcessFollowReq As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuProcessFollowReq_Accept As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuProcessFollowReq_Deny As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDataOP_AccpetFollowReq As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDataOP_DenyFollowReq As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnSource_RefreshCurrent As System.Windows.Forms.Button
    Friend WithEvents btnOP_ResetFailure As System.Windows.Forms.Button
    Friend WithEvents lblOPGuide As System.Windows.Forms.ToolStripStatusLabel
End Class
