''' <summary>
''' Lets the user load a paged list of users (following, followers, blacklist or follow requests)
''' into the upper list, filter, sort and inspect it, and queue follow, block and request actions
''' into the lower list for execution. Four BackgroundWorkers do the slow parts (load, sort,
''' friendship check, execute). Each one sets bIsWorking and calls doSwitchControlsEnabled when it
''' starts, and its RunWorkerCompleted reports status, toggles the controls back and clears the
''' flag. Worker code reaches the lists only through Invoke-marshalled helpers built on the odl_
''' delegates. The column positions laid down by doResetListView are a fixed contract shared by the
''' row builder, the filters, the operation builders and the workers. eLastDataType and
''' iLastDataPage connect the load buttons to the load worker across clicks.
''' </summary>
Public Class frmFollowMan

#Region "成员变量"

    ''' <summary>
    ''' True from the start of any worker or synchronous check until it ends. While it is set,
    ''' FormClosing refuses to close, header clicks refuse to sort and the right-click checks refuse
    ''' to start.
    ''' </summary>
    Private bIsWorking As Boolean = False
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below attach as soon as doInitializeForm assigns
    ''' the runtime-built instances.
    ''' </summary>
    Private WithEvents objList_Data As ListViewNF
    Private WithEvents objList_OP As ListViewNF
    ''' <summary>
    ''' Rows as they stood before the last filter was applied. It is the only undo state: each Apply
    ''' overwrites it and each load empties it.
    ''' </summary>
    Private lstDataListOriginal As ArrayList
    ''' <summary>
    ''' -1 until the first load completes. After that it holds the load worker's result: a positive
    ''' row count, 0 for no more data, or an enumReturnCode error code.
    ''' </summary>
    Private iLastDataLoadedCount As Integer = -1
    ''' <summary>
    ''' Page number passed to the API. Page loads keep and advance it, while a full load leaves it
    ''' one past the last page fetched.
    ''' </summary>
    Private iLastDataPage As Integer = 1
    ''' <summary>
    ''' Type of the last load, recorded when the worker starts even if that load then fails. It
    ''' decides whether a page click advances or resets, and whether the follow-request actions are
    ''' allowed.
    ''' </summary>
    Private eLastDataType As enumFollowManSourceType = enumFollowManSourceType.NotSpecified
    ''' <summary>
    ''' -1 means no column has been sorted yet, so the first header click on any numeric column
    ''' sorts descending.
    ''' </summary>
    Private iLastSortedColIndex As Integer = -1

#End Region

#Region "窗体初始化、关闭"

    Private Sub frmFollowMan_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        doInitializeForm()

    End Sub

    ''' <summary>
    ''' The steps run in a fixed order. The list fields must be assigned before doResetListView,
    ''' because it tells the two lists apart by comparing its argument with these fields.
    ''' </summary>
    Private Sub doInitializeForm()
        '（1）如无特殊要求，禁用最大化按钮
        Me.MaximizeBox = False

        '（2）设置窗体图标
        Me.Icon = My.Resources.ico32

        '（3）设置窗体标题
        Me.Text = doSYS_GenerateWndTitle("关注管理")


        '（4）初始化自定义控件
        lstDataListOriginal = New ArrayList

        ' The lists are built in code and laid over the hidden placeholder labels, copying their
        ' size and location, so the designer layout still decides where the lists appear.
        Dim objList_Data_new As New ListViewNF
        Dim objList_OP_New As New ListViewNF

        With objList_Data_new
            .Size = lblDataListViewPos.Size
            .Location = lblDataListViewPos.Location
            .MultiSelect = True
        End With

        With objList_OP_New
            .Size = lblOPListViewPos.Size
            .Location = lblOPListViewPos.Location
            .MultiSelect = True
        End With

        ' Assigning the WithEvents fields wires ColumnClick, MouseUp and DoubleClick. This has to
        ' happen before doResetListView, which relies on `lv Is objList_Data`.
        Me.objList_Data = objList_Data_new
        Me.objList_OP = objList_OP_New

        Me.Controls.Add(objList_Data)
        Me.Controls.Add(objList_OP)

        objList_Data.TabIndex = 34
        objList_OP.TabIndex = 42

        lblDataListViewPos.Visible = False
        lblOPListViewPos.Visible = False

        doResetListView(objList_Data)
        doResetListView(objList_OP)

        '（5）设置各项控件
        '（5.1）按钮
        With btnSource_RefreshCurrent
            .TextImageRelation = TextImageRelation.Overlay
            .Image = My.Resources.refresh_22
        End With

        With btnFilter_Undo
            .TextImageRelation = TextImageRelation.ImageAboveText
            .Image = My.Resources.undo
        End With

        With btnFilter_Apply
            .TextImageRelation = TextImageRelation.ImageAboveText
            .Image = My.Resources.apply
        End With

        With objToolTip
            .IsBalloon = True
            .SetToolTip(btnSource_RefreshCurrent, "重新加载当前页" & vbNewLine & "注：如果之前加载了多个页的内容，只会保留最后一页")
            .SetToolTip(btnFilter_Undo, "撤销刚刚使用的过滤条件" & vbNewLine & "注：只能向前撤销一次，如操作过了头请重新加载数据")
            .SetToolTip(btnData_Follow, "关注或取消关注已打「√」的用户")
            .SetToolTip(btnData_CheckMutualFollow, "检查与已打「√」的用户间的相互关注关系，以及对方是否在你的黑名单中")
            .SetToolTip(btnData_MakeBlackListed, "设置将已打「√」的用户加入或移出黑名单")
        End With


        '（5.2）GroupBox
        grpSource.Text = "数据来源"

        '（5.3）RadioButton
        optSource_Fo.Checked = True

        '（5.4）Label
        With lblSource_CurrentPage
            .BackColor = Color.Black
            .ForeColor = Color.White
            .TextAlign = ContentAlignment.MiddleCenter
        End With

        '（5.3）GroupBox
        grpFilter.Text = "数据过滤"

        '（5.4）条件设定区
        optFilter_String_Include.Checked = True
        optFilter_Value_Smaller.Checked = True
        optFilter_Boolean_True.Checked = True
        ' The item order here is the index that doFilterLVI switches on. For example, index 2
        ' (所在地) reads the hidden column 9, and index 4 (生日) reads column 8.
        With lstFilter_StringType.Items
            .Add("ID")
            .Add("昵称")
            .Add("所在地")
            .Add("性别")
            .Add("生日")
        End With
        lstFilter_StringType.SelectedIndex = 0

        ' Indices 0–3 read columns 4–7. Index 4 reads the registered-days column 17 and index 5
        ' reads the per-day column 18.
        With lstFilter_ValueType.Items
            .Add("关注数")
            .Add("关注者数")
            .Add("消息数")
            .Add("收藏数")
            .Add("已注册天数")
            .Add("消息频率")
        End With
        lstFilter_ValueType.SelectedIndex = 0
        ' doFilterLVI converts the value to Integer, so capping it at Int32.MaxValue keeps that
        ' conversion in range.
        txtFilter_ValueValue.Maximum = Int32.MaxValue

        ' Indices 0–3 map in order onto the flag columns 12–15.
        With lstFilter_BooleanType.Items
            .Add("已关注")
            .Add("加小锁")
            .Add("关注我")
            .Add("已拉黑")
        End With
        lstFilter_BooleanType.SelectedIndex = 0

        Dim ctl_GrpFilter As Control
        Dim ctl_GrpFilter_Child As Control
        ' Only check boxes that sit directly inside a Panel of grpFilter are visited. Each one is
        ' forced through CheckedChanged, so every condition group starts unchecked with its inputs
        ' disabled.
        For Each ctl_GrpFilter In grpFilter.Controls
            If TypeOf ctl_GrpFilter Is Panel Then
                For Each ctl_GrpFilter_Child In CType(ctl_GrpFilter, Panel).Controls
                    If TypeOf ctl_GrpFilter_Child Is CheckBox Then
                        doTriggerCheckboxChecked(ctl_GrpFilter_Child)
                    End If
                Next
            End If
        Next

        '（5.5）StatusBar
        With lblOPGuide
            .ForeColor = Color.Blue
            .Font = New Font(.Font.Name, .Font.Size, FontStyle.Underline)
            .Text = "操作提示"
        End With

        With lblStatus
            .TextAlign = ContentAlignment.MiddleLeft
            .AutoSize = False
            .Width = 700
        End With

        ' A Spring label takes up whatever width is left in the status strip after the fixed
        ' 700-pixel status label.
        With lblStatusSpringer
            .Text = String.Empty
            .Spring = True
        End With

        lblAPI.Text = doSYS_GenerateAPIInfo()

        '（6）统一窗体背景
        doSYS_MakeAllControls_Transparent(Me)

        '（7）StatusBar
        With objStatusBar
            .SizingGrip = False
            .AutoSize = False
            .ResetBackColor()
        End With

        '（8）其它初始化项目
        doUpdateStatus("就绪")
    End Sub

    Private Sub frmFollowMan_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        doSYS_DrawWndBG(Me, e)
    End Sub

    ''' <summary>
    ''' Closing is refused while a worker runs. Otherwise the main form is shown again and this form
    ''' is disposed, so a new instance is needed to open it again.
    ''' </summary>
    Private Sub frmFollowMan_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If bIsWorking Then
            MsgBox("正在进行操作，请等待操作完成后再关闭本窗口！", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "提示")
            e.Cancel = True
        Else
            frmMain.Show()
            Me.Dispose()
        End If
    End Sub

#End Region

#Region "数据加载"

    ''' <summary>
    ''' A click with the same source as the last load asks for the next page and appends it to the
    ''' list. A different source clears the list and restarts at page 1. A full load records the
    ''' *All type, so a page click after it counts as a different source. Example: Following page 1,
    ''' click again → page 2 appended; switch to followers → list cleared, page 1.
    ''' </summary>
    Private Sub btnSource_LoadByPage_Click(sender As System.Object, e As System.EventArgs) Handles btnSource_LoadByPage.Click
        Dim eCheckType As enumFollowManSourceType
        If optSource_Fo.Checked Then eCheckType = enumFollowManSourceType.Following
        If optSource_Foer.Checked Then eCheckType = enumFollowManSourceType.Follower
        If optSource_Blacklist.Checked Then eCheckType = enumFollowManSourceType.BlackList
        If optSource_FollowRequest.Checked Then eCheckType = enumFollowManSourceType.FollowReq

        If eCheckType = eLastDataType Then
            iLastDataPage += 1
        Else
            doResetListView(objList_Data)
            iLastDataPage = 1
        End If


        ' The type travels as the worker argument, and the worker stores it in eLastDataType.
        bw_LoadData.RunWorkerAsync(eCheckType)
    End Sub

    ''' <summary>
    ''' Always starts from page 1 with an empty list. The worker then keeps fetching pages until the
    ''' API stops returning data.
    ''' </summary>
    Private Sub btnSource_LoadAll_Click(sender As System.Object, e As System.EventArgs) Handles btnSource_LoadAll.Click
        Dim eCheckType As enumFollowManSourceType
        If optSource_Fo.Checked Then eCheckType = enumFollowManSourceType.FollowingAll
        If optSource_Foer.Checked Then eCheckType = enumFollowManSourceType.FollowerAll
        If optSource_Blacklist.Checked Then eCheckType = enumFollowManSourceType.BlackListAll
        If optSource_FollowRequest.Checked Then eCheckType = enumFollowManSourceType.FollowReqAll

        iLastDataPage = 1
        doResetListView(objList_Data)
        bw_LoadData.RunWorkerAsync(eCheckType)
    End Sub

    Private Sub btnSource_RefreshCurrent_Click(sender As System.Object, e As System.EventArgs) Handles btnSource_RefreshCurrent.Click
        doResetListView(objList_Data)
        ' Reuses the last type. A page load keeps its page counter; a full load, whose counter is
        ' already one past the last page fetched, starts again at page 1. Before any load the type
        ' is NotSpecified, no case matches, and the Nothing result becomes 0 ("no more data").
        If eLastDataType = enumFollowManSourceType.FollowingAll Or eLastDataType = enumFollowManSourceType.FollowerAll Or _
           eLastDataType = enumFollowManSourceType.BlackListAll Or eLastDataType = enumFollowManSourceType.FollowReqAll Then iLastDataPage = 1
        bw_LoadData.RunWorkerAsync(eLastDataType)
    End Sub

#End Region

#Region "数据过滤"

    ''' <summary>
    ''' These handlers only enable or disable the inputs. doFilterLVI looks at Checked alone, so an
    ''' unchecked group is ignored whatever its inputs hold.
    ''' </summary>
    Private Sub chkFilter_String_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkFilter_String.CheckedChanged
        lstFilter_StringType.Enabled = chkFilter_String.Checked
        optFilter_String_Include.Enabled = chkFilter_String.Checked
        optFilter_String_Exclude.Enabled = chkFilter_String.Checked
        txtFilter_StringValue.Enabled = chkFilter_String.Checked
    End Sub

    Private Sub chkFilter_Value_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkFilter_Value.CheckedChanged
        lstFilter_ValueType.Enabled = chkFilter_Value.Checked
        optFilter_Value_Smaller.Enabled = chkFilter_Value.Checked
        optFilter_Value_Equal.Enabled = chkFilter_Value.Checked
        optFilter_Value_Larger.Enabled = chkFilter_Value.Checked
        txtFilter_ValueValue.Enabled = chkFilter_Value.Checked
    End Sub

    Private Sub chkFilter_Boolean_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkFilter_Boolean.CheckedChanged
        lstFilter_BooleanType.Enabled = chkFilter_Boolean.Checked
        optFilter_Boolean_True.Enabled = chkFilter_Boolean.Checked
        optFilter_Boolean_False.Enabled = chkFilter_Boolean.Checked
    End Sub

#End Region

#Region "ListView的鼠标事件"

    Private Sub objList_Data_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles objList_Data.ColumnClick
        doCheckOrUncheckAllLVI(objList_Data, e)
    End Sub

    Private Sub objList_OP_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles objList_OP.ColumnClick
        doCheckOrUncheckAllLVI(objList_OP, e)
    End Sub

    Private Sub objList_Data_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles objList_Data.MouseUp
        doListViewMouseUp(objList_Data, e)
    End Sub

    Private Sub objList_OP_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles objList_OP.MouseUp
        doListViewMouseUp(objList_OP, e)
    End Sub

    ''' <summary>
    ''' Opens the detail dialog modally for the one selected row. Nothing happens with zero or
    ''' several rows selected.
    ''' </summary>
    Private Sub objList_Data_DoubleClick(sender As Object, e As System.EventArgs) Handles objList_Data.DoubleClick
        If objList_Data.SelectedItems.Count = 1 Then
            Dim objFUD As New frmUserDetail(objList_Data.SelectedItems.Item(0))
            objFUD.ShowDialog()
        End If
    End Sub

#End Region

#Region "数据操作"

    Private Sub btnData_SelectAll_Click(sender As System.Object, e As System.EventArgs) Handles btnData_SelectAll.Click
        objList_Data.SelectAll()
    End Sub

    Private Sub btnData_SelectReverse_Click(sender As System.Object, e As System.EventArgs) Handles btnData_SelectReverse.Click
        objList_Data.SelectReverse()
    End Sub

    Private Sub btnData_SelectNone_Click(sender As System.Object, e As System.EventArgs) Handles btnData_SelectNone.Click
        objList_Data.SelectNone()
    End Sub

    ''' <summary>
    ''' Queues one action for each row whose check column holds "√", not for highlighted rows.
    ''' Clicking twice queues the same rows twice, because nothing checks for rows already queued.
    ''' </summary>
    Private Sub btnData_Follow_Click(sender As System.Object, e As System.EventArgs) Handles btnData_Follow.Click
        If objList_Data.Items.Count > 0 Then
            Dim lviCheck As System.Windows.Forms.ListViewItem
            For Each lviCheck In objList_Data.Items
                If Not String.IsNullOrEmpty(lviCheck.Text) Then doMakeOPItem_Follow(lviCheck)
            Next
        End If
    End Sub

    ''' <summary>
    ''' The context-menu variant acts on the single highlighted row, whether or not it is checked.
    ''' </summary>
    Private Sub mnuDataOP_Follow_Click(sender As System.Object, e As System.EventArgs) Handles mnuDataOP_Follow.Click
        With objList_Data
            If .SelectedItems.Count = 1 Then
                doMakeOPItem_Follow(.SelectedItems(0))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Builds a row in the operation-list layout: 1 target ID, 2 operation code, 3 "nickname（ID）",
    ''' 4 label, 5 empty result. An empty column 12 gives FOLLOW. Any text there, "√" or "？", gives
    ''' UNFOLLOW. Example: nickname Tom, ID abc, column 12 "√" → UNFOLLOW, "Tom（abc）", 取消关注.
    ''' </summary>
    Private Sub doMakeOPItem_Follow(lviData As ListViewItem)
        Dim lviNew As New ListViewItem
        With lviNew
            .Text = ""
            With .SubItems
                .Add(lviData.SubItems(1).Text)
                If String.IsNullOrEmpty(lviData.SubItems(12).Text) Then
                    .Add("FOLLOW")
                Else
                    .Add("UNFOLLOW")
                End If
                .Add(lviData.SubItems(2).Text & "（" & lviData.SubItems(1).Text & "）")
                If String.IsNullOrEmpty(lviData.SubItems(12).Text) Then
                    .Add("关注")
                Else
                    .Add("取消关注")
                End If
                ' An empty result cell marks the row as pending. bw_DoWork_DoWork only runs rows
                ' whose cell is empty.
                .Add("")
            End With
        End With
        objList_OP.Items.Add(lviNew)
        ' Scrolls so the row just added is visible.
        objList_OP.EnsureVisible(objList_OP.Items.Count - 1)
    End Sub

    Private Sub btnData_ProcessFollowReq_Click(sender As Object, e As System.EventArgs) Handles btnData_ProcessFollowReq.Click
        mnuProcessFollowReq.Show(System.Windows.Forms.Cursor.Position)
    End Sub

    ''' <summary>
    ''' Acts only when the last load was follow requests, paged or full; otherwise the click does
    ''' nothing. `And` evaluates both sides here, which is harmless because neither side has side
    ''' effects.
    ''' </summary>
    Private Sub mnuProcessFollowReq_Accept_Click(sender As System.Object, e As System.EventArgs) Handles mnuProcessFollowReq_Accept.Click
        If objList_Data.Items.Count > 0 And (eLastDataType = enumFollowManSourceType.FollowReq Or eLastDataType = enumFollowManSourceType.FollowReqAll) Then
            Dim lviCheck As System.Windows.Forms.ListViewItem
            For Each lviCheck In objList_Data.Items
                If Not String.IsNullOrEmpty(lviCheck.Text) Then doMakeOPItem_AcceptFollowReq(lviCheck)
            Next
        End If
    End Sub

    Private Sub mnuProcessFollowReq_Deny_Click(sender As System.Object, e As System.EventArgs) Handles mnuProcessFollowReq_Deny.Click
        If objList_Data.Items.Count > 0 And (eLastDataType = enumFollowManSourceType.FollowReq Or eLastDataType = enumFollowManSourceType.FollowReqAll) Then
            Dim lviCheck As System.Windows.Forms.ListViewItem
            For Each lviCheck In objList_Data.Items
                If Not String.IsNullOrEmpty(lviCheck.Text) Then doMakeOPItem_DenyFollowReq(lviCheck)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Unlike the bulk menu, the single-row item does not check which source the list came from.
    ''' </summary>
    Private Sub mnuDataOP_AccpetFollowReq_Click(sender As System.Object, e As System.EventArgs) Handles mnuDataOP_AccpetFollowReq.Click
        With objList_Data
            If .SelectedItems.Count = 1 Then
                doMakeOPItem_AcceptFollowReq(.SelectedItems(0))
            End If
        End With
    End Sub

    Private Sub mnuDataOP_DenyFollowReq_Click(sender As System.Object, e As System.EventArgs) Handles mnuDataOP_DenyFollowReq.Click
        With objList_Data
            If .SelectedItems.Count = 1 Then
                doMakeOPItem_DenyFollowReq(.SelectedItems(0))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Accept and deny rows carry a fixed code, since a follow request has no current state to
    ''' choose between.
    ''' </summary>
    Private Sub doMakeOPItem_AcceptFollowReq(lviData As ListViewItem)
        Dim lviNew As New ListViewItem
        With lviNew
            .Text = ""
            With .SubItems
                .Add(lviData.SubItems(1).Text)
                .Add("ACCEPTFOLLOW")
                .Add(lviData.SubItems(2).Text & "（" & lviData.SubItems(1).Text & "）")
                .Add("接受关注请求")
                .Add("")
            End With
        End With
        objList_OP.Items.Add(lviNew)
        objList_OP.EnsureVisible(objList_OP.Items.Count - 1)
    End Sub

    Private Sub doMakeOPItem_DenyFollowReq(lviData As ListViewItem)
        Dim lviNew As New ListViewItem
        With lviNew
            .Text = ""
            With .SubItems
                .Add(lviData.SubItems(1).Text)
                .Add("DENYFOLLOW")
                .Add(lviData.SubItems(2).Text & "（" & lviData.SubItems(1).Text & "）")
                .Add("拒绝关注请求")
                .Add("")
            End With
        End With
        objList_OP.Items.Add(lviNew)
        objList_OP.EnsureVisible(objList_OP.Items.Count - 1)
    End Sub

    Private Sub btnData_MakeBlackListed_Click(sender As System.Object, e As System.EventArgs) Handles btnData_MakeBlackListed.Click
        If objList_Data.Items.Count > 0 Then
            Dim lviCheck As System.Windows.Forms.ListViewItem
            For Each lviCheck In objList_Data.Items
                If Not String.IsNullOrEmpty(lviCheck.Text) Then doMakeOPItem_Block(lviCheck)
            Next
        End If
    End Sub
    Private Sub mnuDataOP_Block_Click(sender As System.Object, e As System.EventArgs) Handles mnuDataOP_Block.Click
        With objList_Data
            If .SelectedItems.Count = 1 Then
                doMakeOPItem_Block(.SelectedItems(0))
            End If
        End With
    End Sub

    ''' <summary>
    ''' An empty column 15 gives BLOCK and any text gives UNBLOCK. That column is filled by a
    ''' blacklist load, by the friendship check or by the "check if blocked" menu item.
    ''' </summary>
    Private Sub doMakeOPItem_Block(lviData As ListViewItem)
        Dim lviNew As New ListViewItem
        With lviNew
            .Text = ""
            With .SubItems
                .Add(lviData.SubItems(1).Text)
                If String.IsNullOrEmpty(lviData.SubItems(15).Text) Then
                    .Add("BLOCK")
                Else
                    .Add("UNBLOCK")
                End If
                .Add(lviData.SubItems(2).Text & "（" & lviData.SubItems(1).Text & "）")
                If String.IsNullOrEmpty(lviData.SubItems(15).Text) Then
                    .Add("拉黑")
                Else
                    .Add("移出黑名单")
                End If
                .Add("")
            End With
        End With
        objList_OP.Items.Add(lviNew)
        objList_OP.EnsureVisible(objList_OP.Items.Count - 1)
    End Sub

    ''' <summary>
    ''' Warns when the row count reaches iOA_APIRem. Example: 150 rows with 100 calls left gives the
    ''' warning naming 100. The worker still walks every row, checked or not, and makes one
    ''' friendship call per row.
    ''' </summary>
    Private Sub btnData_CheckMutualFollow_Click(sender As System.Object, e As System.EventArgs) Handles btnData_CheckMutualFollow.Click
        If objList_Data.Items.Count > 0 Then
            Dim msgProcess As MsgBoxResult
            If objList_Data.Items.Count >= iOA_APIRem Then
                msgProcess = MsgBox("剩余API数不足以完成所有用户的关注关系检查，" & vbNewLine & _
                                    "如果继续，最多只有前" & iOA_APIRem.ToString & "条记录可以被处理。" & vbNewLine & _
                                    "是否继续？", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "提示")
            Else
                msgProcess = MsgBox("此操作将检查列表中所有用户与你之间的关注关系，如果用户数较多，" & vbNewLine & _
                                    "可能会花费较长的时间完成，是否继续？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "提示")
            End If
            If msgProcess = MsgBoxResult.Yes Then
                bw_FriendshipCheck.RunWorkerAsync()
            End If
        End If
    End Sub

    Private Sub mnuDataOP_CheckFriendship_Click(sender As System.Object, e As System.EventArgs) Handles mnuDataOP_CheckFriendship.Click
        With objList_Data
            If .SelectedItems.Count = 1 And Not bIsWorking Then
                ' Runs the query synchronously on the UI thread, not while a worker runs. The two
                ' toggle calls around it pair up and restore the controls.
                bIsWorking = True
                doSwitchControlsEnabled()
                Call doCheckFriendShip(.SelectedItems(0).SubItems(1).Text, .SelectedIndices(0))
                doUpdateStatus("操作完成")
                doSwitchControlsEnabled()
                bIsWorking = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs synchronously, like the friendship menu item. It rewrites only column 15, which
    ''' doMakeOPItem_Block reads the next time a block action is queued.
    ''' </summary>
    Private Sub mnuDataOP_CheckIfBlocked_Click(sender As System.Object, e As System.EventArgs) Handles mnuDataOP_CheckIfBlocked.Click
        With objList_Data
            If .SelectedItems.Count = 1 And Not bIsWorking Then
                bIsWorking = True
                doSwitchControlsEnabled()

                Dim bInBlackList As Boolean = doAPI_LoadIfUserInBlackList(.SelectedItems(0).SubItems(1).Text)

                ' IIf returns Object, and the implicit conversion stores "√" or an empty string as
                ' the cell text.
                .SelectedItems(0).SubItems(15).Text = IIf(bInBlackList, "√", "")


                doUpdateStatus("操作完成")
                doSwitchControlsEnabled()
                bIsWorking = False
            End If
        End With
    End Sub
#End Region

#Region "操作列表"
    Private Sub btnOP_SelectAll_Click(sender As System.Object, e As System.EventArgs) Handles btnOP_SelectAll.Click
        objList_OP.SelectAll()
    End Sub

    Private Sub btnOP_SelectReverse_Click(sender As System.Object, e As System.EventArgs) Handles btnOP_SelectReverse.Click
        objList_OP.SelectReverse()
    End Sub

    Private Sub btnOP_SelectNone_Click(sender As System.Object, e As System.EventArgs) Handles btnOP_SelectNone.Click
        objList_OP.SelectNone()
    End Sub

    ''' <summary>
    ''' Removes checked rows (check column non-empty), not highlighted ones. It iterates an array
    ''' copy because removing from Items during a For Each over Items would break the enumeration.
    ''' </summary>
    Private Sub btnOP_RemoveSelected_Click(sender As System.Object, e As System.EventArgs) Handles btnOP_RemoveSelected.Click
        If objList_OP.Items.Count > 0 Then
            Dim lviCheck As System.Windows.Forms.ListViewItem
            For Each lviCheck In objList_OP.Items.Cast(Of ListViewItem).ToArray()
                If Not String.IsNullOrEmpty(lviCheck.Text) Then objList_OP.Items.Remove(lviCheck)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Removes only rows whose result is exactly "成功". Failed rows start with "失败：" and stay in the
    ''' list.
    ''' </summary>
    Private Sub btnOP_RemoveSuccess_Click(sender As System.Object, e As System.EventArgs) Handles btnOP_RemoveSuccess.Click
        If objList_OP.Items.Count > 0 Then
            Dim lviCheck As System.Windows.Forms.ListViewItem
            For Each lviCheck In objList_OP.Items.Cast(Of ListViewItem).ToArray()
                If Not String.IsNullOrEmpty(lviCheck.SubItems(5).Text) Then
                    Select Case lviCheck.SubItems(5).Text
                        Case "成功"
                            objList_OP.Items.Remove(lviCheck)
                    End Select
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Clearing a failed result makes the row pending again, so the next execute run retries it.
    ''' Successful rows keep their text and are skipped. No rows are removed, so enumerating Items
    ''' directly is fine.
    ''' </summary>
    Private Sub btnOP_ResetFailure_Click(sender As System.Object, e As System.EventArgs) Handles btnOP_ResetFailure.Click
        If objList_OP.Items.Count > 0 Then
            Dim lviCheck As System.Windows.Forms.ListViewItem
            For Each lviCheck In objList_OP.Items
                If Not String.IsNullOrEmpty(lviCheck.SubItems(5).Text) Then
                    If lviCheck.SubItems(5).Text.Contains("失败") Then lviCheck.SubItems(5).Text = ""
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' The worker skips rows that already have a result, so running again after a partial run only
    ''' processes pending and reset rows.
    ''' </summary>
    Private Sub btnOP_DoWork_Click(sender As System.Object, e As System.EventArgs) Handles btnOP_DoWork.Click
        If objList_OP.Items.Count > 0 Then
            bw_DoWork.RunWorkerAsync()
        End If
    End Sub
#End Region

#Region "私有过程"

    ''' <summary>
    ''' 根据列表头单击结果选择或取消选择全部列表项
    ''' </summary>
    ''' <param name="o">调用方</param>
    ''' <param name="e">列表头的单击事件参数</param>
    ''' <remarks></remarks>
    Private Sub doCheckOrUncheckAllLVI(o As ListViewNF, e As System.Windows.Forms.ColumnClickEventArgs)
        ' A click on column 0 checks every row as soon as one unchecked row is found; if all rows
        ' are already checked, it unchecks them all. Example: 3 rows with one unchecked → all
        ' three checked; the next click clears all three. A click on any other column is a sort
        ' request.
        With o
            If .Items.Count > 0 Then
                If .Columns(e.Column).Index = 0 Then
                    Dim lviCheck As System.Windows.Forms.ListViewItem
                    For Each lviCheck In .Items
                        If String.IsNullOrEmpty(lviCheck.Text) Then
                            For Each lviAll As System.Windows.Forms.ListViewItem In .Items
                                lviAll.Text = "√"
                                lviAll.BackColor = ListViewNF.cSelectedItemBackColor
                            Next
                            Exit Sub
                        End If
                    Next

                    For Each lviCheck In .Items
                        lviCheck.Text = ""
                        ' Bulk unchecking sets Color.Empty, while the single-row toggle in
                        ' doListViewMouseUp sets White.
                        lviCheck.BackColor = Color.Empty
                    Next
                Else
                    ' Only the first row is tested, and non-numeric columns such as the nickname
                    ' are not sortable. No sort while a worker writes rows by index.
                    If IsNumeric(.Items(0).SubItems(e.Column).Text) And Not bIsWorking Then
                        bw_DataListSort.RunWorkerAsync(e.Column)
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' 鼠标左键单击选择或取消选择相应列表项或将内容复制至剪贴板
    ''' </summary>
    ''' <param name="lv">调用方</param>
    ''' <param name="e">鼠标事件参数</param>
    ''' <remarks></remarks>
    Private Sub doListViewMouseUp(lv As ListViewNF, e As System.Windows.Forms.MouseEventArgs)
        ' Acts only when exactly one row is highlighted. The check test reads the hit row's text
        ' but writes to the selected row, so both are expected to be the same row. A left click on
        ' column 0 toggles the check mark; a left click on any other cell copies its text.
        Dim hitTestInfo As ListViewHitTestInfo
        If e.Button = Windows.Forms.MouseButtons.Left Then
            With lv
                If .SelectedItems.Count = 1 Then
                    hitTestInfo = .HitTest(e.Location)

                    ' Index 0 of SubItems is the check column, the item's own Text.
                    If hitTestInfo.Item.SubItems.IndexOf(hitTestInfo.SubItem) = 0 Then
                        If String.IsNullOrEmpty(hitTestInfo.Item.Text) Then
                            .SelectedItems(0).Text = "√"
                            .SelectedItems(0).BackColor = ListViewNF.cSelectedItemBackColor
                        Else
                            .SelectedItems(0).Text = ""
                            .SelectedItems(0).BackColor = Color.White
                        End If
                    Else
                        ' A clipboard failure, such as the clipboard being held by another
                        ' process, is swallowed and the status line is left as it was.
                        Try
                            Clipboard.Clear()
                            Clipboard.SetText(hitTestInfo.SubItem.Text)
                            doUpdateStatus("下列内容已复制到剪贴板：" & hitTestInfo.SubItem.Text)
                        Catch

                        End Try
                    End If
                End If
            End With
        End If
        ' The right-click menu exists only for the data list, and each of its items acts on the
        ' single selected row.
        If lv Is objList_Data And e.Button = Windows.Forms.MouseButtons.Right Then
            mnuDataOP.Show(System.Windows.Forms.Cursor.Position)
        End If
    End Sub

    ''' <summary>
    ''' Inverts Enabled rather than setting it, so calls must come in pairs: one when work starts
    ''' and one when it finishes. A single unmatched call leaves the form inverted. The ListViewNF
    ''' lists are skipped so they stay scrollable during a run. From a worker thread, Invoke blocks
    ''' until the UI thread has finished the toggle.
    ''' </summary>
    Private Sub doSwitchControlsEnabled()
        If Me.InvokeRequired Then
            Dim d As New odl_SwitchControlsEnabled(AddressOf doSwitchControlsEnabled)
            Me.Invoke(d)
        Else
            Dim ctlCheck As Control
            For Each ctlCheck In Me.Controls
                If Not TypeOf ctlCheck Is ListViewNF Then
                    ctlCheck.Enabled = Not ctlCheck.Enabled
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Setting True and then False makes at least the final change raise CheckedChanged, whatever
    ''' the designer state. The box ends unchecked with its dependent inputs disabled.
    ''' </summary>
    Private Sub doTriggerCheckboxChecked(c As Control)
        Dim chk As CheckBox = CType(c, CheckBox)
        chk.Checked = True
        chk.Checked = False
    End Sub

    ''' <summary>
    ''' Every status message goes through here, including calls made from worker threads.
    ''' </summary>
    Private Sub doUpdateStatus(s As String)
        doSYS_SetStatusText(Me, lblStatus, s)
    End Sub

    ''' <summary>
    ''' Clear drops both the items and the columns, and the columns are then rebuilt. Their
    ''' positions are the contract used by doInsertListView_Data, doFilterLVI, the doMakeOPItem_
    ''' builders and doCheckFriendShip. Width-0 columns keep data that is hidden but still readable.
    ''' Reordering columns here means changing every one of those index lists.
    ''' </summary>
    Private Sub doResetListView(lv As ListViewNF)
        If lv Is objList_Data Then
            With objList_Data
                .Clear()
                With .Columns
                    .Add("√", 24)
                    ' The hidden ID column is the key for every API call and for the target column
                    ' of queued actions.
                    .Add("ID", 0)
                    .Add("昵称", 120)
                    .Add("性别", 40, HorizontalAlignment.Center)
                    .Add("关注", 50, HorizontalAlignment.Center)
                    .Add("关注者", 50, HorizontalAlignment.Center)
                    .Add("消息数", 50, HorizontalAlignment.Center)
                    .Add("收藏数", 50, HorizontalAlignment.Center)
                    .Add("生日", 100)
                    .Add("LOCATION", 0)
                    .Add("AVATAR_URL", 0)
                    .Add("HOMEPAGE_URL", 0)
                    .Add("已关注", 50, HorizontalAlignment.Center)
                    .Add("加小锁", 50, HorizontalAlignment.Center)
                    .Add("关注我", 50, HorizontalAlignment.Center)
                    .Add("已拉黑", 50, HorizontalAlignment.Center)
                    .Add("注册时间", 135)
                    .Add("注册天数", 70)
                    .Add("消息/天", 70)
                End With
            End With
        Else
            ' Columns 1 and 2 are hidden and read by bw_DoWork_DoWork. Column 5 holds the result,
            ' empty while the row is pending.
            With objList_OP
                .Clear()
                With .Columns
                    .Add("√", 24)
                    .Add("TARGET", 0)
                    .Add("OPERATION", 0)
                    .Add("操作对象", 450)
                    .Add("操作", 200)
                    .Add("执行结果", 150)
                End With
            End With
        End If
    End Sub

    ''' <summary>
    ''' The odl_ delegates let worker-thread code marshal list and control access onto the UI thread
    ''' through Me.Invoke.
    ''' </summary>
    Public Delegate Sub odl_SwitchControlsEnabled()

    Public Delegate Function odl_GetValue_DataPerPage() As Integer
#End Region

#Region "数据过滤"
    ''' <summary>
    ''' Takes a snapshot of the rows, collects the matches, then clears and refills the list. The
    ''' reset is needed because a ListViewItem can belong to only one ListView at a time, and adding
    ''' an item still in the list throws. Example: 200 rows filtered to 40, then to 10; the second
    ''' Apply overwrites the snapshot with the 40 rows, so undo returns 40, not 200.
    ''' </summary>
    Private Sub btnFilter_Apply_Click(sender As System.Object, e As System.EventArgs) Handles btnFilter_Apply.Click
        If objList_Data.Items.Count > 0 Then
            lstDataListOriginal.Clear()
            Dim objLVI As ListViewItem
            For Each objLVI In objList_Data.Items
                lstDataListOriginal.Add(objLVI)
            Next

            Dim lstMatches As New ArrayList
            For Each objLVI In objList_Data.Items
                If doFilterLVI(objLVI) Then lstMatches.Add(objLVI)
            Next

            doResetListView(objList_Data)

            For Each objLVI In lstMatches
                objList_Data.Items.Add(objLVI)
            Next

            doUpdateStatus("共找到符合所有条件的记录 " & objList_Data.Items.Count & " 条。")
        End If
    End Sub

    ''' <summary>
    ''' The snapshot is not cleared on undo, so undoing again restores the same set. After a load
    ''' the snapshot is empty and undo does nothing.
    ''' </summary>
    Private Sub btnFilter_Undo_Click(sender As System.Object, e As System.EventArgs) Handles btnFilter_Undo.Click
        If lstDataListOriginal.Count > 0 Then
            doResetListView(objList_Data)
            Dim objLVI As ListViewItem
            For Each objLVI In lstDataListOriginal
                objList_Data.Items.Add(objLVI)
            Next
        End If
    End Sub

    ''' <summary>
    ''' An unchecked group counts as True, and the three groups combine with And. Example: nickname
    ''' contains "猫" plus followers &gt; 100 keeps only rows meeting both. With nothing checked,
    ''' every row passes.
    ''' </summary>
    Private Function doFilterLVI(lvi As ListViewItem) As Boolean
        Dim bStringFilterResult As Boolean = False
        Dim bValueFilterResult As Boolean = False
        Dim bBooleanFilterResult As Boolean = False

        If chkFilter_String.Checked Then
            Select Case lstFilter_StringType.SelectedIndex
                Case 0
                    bStringFilterResult = doFilterLVI_StringCompare(lvi.SubItems(1).Text)
                Case 1
                    bStringFilterResult = doFilterLVI_StringCompare(lvi.SubItems(2).Text)
                Case 2
                    bStringFilterResult = doFilterLVI_StringCompare(lvi.SubItems(9).Text)
                Case 3
                    bStringFilterResult = doFilterLVI_StringCompare(lvi.SubItems(3).Text)
                Case 4
                    bStringFilterResult = doFilterLVI_StringCompare(lvi.SubItems(8).Text)
            End Select
        Else
            bStringFilterResult = True
        End If

        If chkFilter_Value.Checked Then
            ' The control's Decimal value is converted to Integer once and then compared against
            ' every row.
            Dim iValueToCompare As Integer = Int(txtFilter_ValueValue.Value)
            Select Case lstFilter_ValueType.SelectedIndex
                Case 0
                    bValueFilterResult = doFilterLVI_ValueCompare(lvi.SubItems(4).Text, iValueToCompare)
                Case 1
                    bValueFilterResult = doFilterLVI_ValueCompare(lvi.SubItems(5).Text, iValueToCompare)
                Case 2
                    bValueFilterResult = doFilterLVI_ValueCompare(lvi.SubItems(6).Text, iValueToCompare)
                Case 3
                    bValueFilterResult = doFilterLVI_ValueCompare(lvi.SubItems(7).Text, iValueToCompare)
                Case 4
                    bValueFilterResult = doFilterLVI_ValueCompare(lvi.SubItems(17).Text, iValueToCompare)
                Case 5
                    bValueFilterResult = doFilterLVI_ValueCompare(lvi.SubItems(18).Text, iValueToCompare)
            End Select
        Else
            bValueFilterResult = True
        End If

        If chkFilter_Boolean.Checked Then
            Select Case lstFilter_BooleanType.SelectedIndex
                Case 0
                    bBooleanFilterResult = doFilterLVI_BooleanCompare(lvi.SubItems(12).Text)
                Case 1
                    bBooleanFilterResult = doFilterLVI_BooleanCompare(lvi.SubItems(13).Text)
                Case 2
                    bBooleanFilterResult = doFilterLVI_BooleanCompare(lvi.SubItems(14).Text)
                Case 3
                    bBooleanFilterResult = doFilterLVI_BooleanCompare(lvi.SubItems(15).Text)
            End Select
        Else
            bBooleanFilterResult = True
        End If

        Return bStringFilterResult And bValueFilterResult And bBooleanFilterResult
    End Function

    ''' <summary>
    ''' 对条目的文字字段进行判断
    ''' </summary>
    ''' <param name="sLVIText">Listview Item的Text属性</param>
    ''' <remarks></remarks>
    Private Function doFilterLVI_StringCompare(sLVIText As String) As Boolean
        ' Contains is an ordinal, case-sensitive match. With empty filter text, Contains("") is
        ' True, so Include keeps every row and Exclude drops every row.
        If optFilter_String_Include.Checked And sLVIText.Contains(txtFilter_StringValue.Text) Then Return True
        If optFilter_String_Exclude.Checked And Not sLVIText.Contains(txtFilter_StringValue.Text) Then Return True

        Return False
    End Function

    ''' <summary>
    ''' 对条目的数字开头字段与指定数值进行比较
    ''' </summary>
    ''' <param name="sFigureInString">含有数字开头的字段的Listview Item的SubItem</param>
    ''' <param name="iValueToCompare">基准值</param>
    ''' <returns>比较结果</returns>
    ''' <remarks></remarks>
    Private Function doFilterLVI_ValueCompare(sFigureInString As String, iValueToCompare As Integer) As Boolean
        ' The cell text is parsed as a number and compared strictly. Example: with 100 and
        ' "smaller", 99 passes and 100 does not; "equal" needs an exact match.
        Dim iFigureInString As Integer = Int(sFigureInString)

        If optFilter_Value_Smaller.Checked And iFigureInString < iValueToCompare Then Return True
        If optFilter_Value_Equal.Checked And iFigureInString = iValueToCompare Then Return True
        If optFilter_Value_Larger.Checked And iFigureInString > iValueToCompare Then Return True

        Return False
    End Function

    ''' <summary>
    ''' 对条目的布尔字段是否为空进行判断
    ''' </summary>
    ''' <param name="sSourceString">要进行判断的SubItem</param>
    ''' <returns>True/是，False/否</returns>
    ''' <remarks></remarks>
    Private Function doFilterLVI_BooleanCompare(sSourceString As String) As Boolean
        ' Any non-empty cell counts as True, including "？" written by a failed friendship query.
        If Not String.IsNullOrEmpty(sSourceString) And optFilter_Boolean_True.Checked Then
            Return True
        End If
        If String.IsNullOrEmpty(sSourceString) And optFilter_Boolean_False.Checked Then
            Return True
        End If

        Return False
    End Function
#End Region

#Region "数据加载"
    ''' <summary>
    ''' Runs on the worker thread and changes the list only through doInsertListView_Data. e.Result
    ''' is a positive row count, 0 for a DataOK reply with no data, or an error code. The snapshot
    ''' is cleared first so that undo cannot bring back rows from an earlier load.
    ''' </summary>
    Private Sub bw_LoadData_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles bw_LoadData.DoWork

        lstDataListOriginal.Clear()
        bIsWorking = True
        doSwitchControlsEnabled()

        doUpdateStatus("正在加载数据...")
        Dim eArgumentType As enumFollowManSourceType = CType(e.Argument, enumFollowManSourceType)
        ' The type is recorded before any API call, so a failed load still becomes the "last type"
        ' for the next page click.
        eLastDataType = eArgumentType

        Dim lst As ArrayList
        Dim objLoaded As New Object
        Dim objData As New objData
        Dim objResult As New objReturn
        Dim objItem As Object

        Select Case eArgumentType
            Case enumFollowManSourceType.Following, enumFollowManSourceType.Follower, enumFollowManSourceType.BlackList, enumFollowManSourceType.FollowReq
                Select Case eArgumentType
                    Case enumFollowManSourceType.Following
                        objLoaded = doAPI_LoadFollowList(False, iLastDataPage, "")
                    Case enumFollowManSourceType.Follower
                        objLoaded = doAPI_LoadFollowList(True, iLastDataPage, "")
                    Case enumFollowManSourceType.BlackList
                        objLoaded = doAPI_LoadBlockedList(iLastDataPage)
                    Case enumFollowManSourceType.FollowReq
                        objLoaded = doAPI_LoadFollowRequests(iLastDataPage)
                End Select

                ' A data result wraps an ArrayList of users. Any other result is an objReturn
                ' status.
                If TypeOf objLoaded Is objData Then
                    objData = objLoaded
                    lst = CType(objData.oData, ArrayList)
                    For Each objItem In lst
                        doInsertListView_Data(objItem, eArgumentType)
                    Next
                    e.Result = lst.Count
                Else
                    objResult = objLoaded
                    ' DataOK without a list is read as the end of the data, reported as 0 rows.
                    If objResult.iCode = enumReturnCode.DataOK Then
                        e.Result = 0
                    Else
                        e.Result = objResult.iCode
                    End If
                End If

            ' Keeps requesting pages until a call returns a status instead of data, advancing the
            ' counter after each page that returned data. Example: pages 1–3 give 60, 60 and 15
            ' rows and page 4 returns DataOK → result 135, iLastDataPage 4.
            Case enumFollowManSourceType.FollowingAll, enumFollowManSourceType.FollowerAll, enumFollowManSourceType.BlackListAll, enumFollowManSourceType.FollowReqAll
                Dim iCount = 0

                Do
                    Select Case eArgumentType
                        Case enumFollowManSourceType.FollowingAll
                            objLoaded = doAPI_LoadFollowList(False, iLastDataPage, "")
                        Case enumFollowManSourceType.FollowerAll
                            objLoaded = doAPI_LoadFollowList(True, iLastDataPage, "")
                        Case enumFollowManSourceType.BlackListAll
                            objLoaded = doAPI_LoadBlockedList(iLastDataPage)
                        Case enumFollowManSourceType.FollowReqAll
                            objLoaded = doAPI_LoadFollowRequests(iLastDataPage)
                    End Select

                    If TypeOf objLoaded Is objData Then
                        objData = objLoaded
                        lst = CType(objData.oData, ArrayList)
                        For Each objItem In lst
                            doInsertListView_Data(objItem, eArgumentType)
                        Next
                        iCount += lst.Count
                        iLastDataPage += 1
                        doUpdateStatus("正在加载数据... 已加载 " & iCount & " 条，下一页为第 " & iLastDataPage & " 页...")
                    Else
                        objResult = objLoaded
                        If objResult.iCode = enumReturnCode.DataOK Then
                            e.Result = iCount
                            Exit Do
                        Else
                            ' Rows inserted before the error stay in the list, but the result is
                            ' the error code rather than their count.
                            e.Result = objResult.iCode
                            Exit Do
                        End If
                    End If
                Loop
        End Select

    End Sub

    ''' <summary>
    ''' Shows the page counter and turns the result into a message. The API-exhausted message needs
    ''' both APILimitReached and iOA_APIRem at 0; any other non-positive code gets the generic error
    ''' message.
    ''' </summary>
    Private Sub bw_LoadData_RunWorkerCompleted(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw_LoadData.RunWorkerCompleted
        iLastDataLoadedCount = e.Result
        lblSource_CurrentPage.Text = iLastDataPage.ToString
        If iLastDataLoadedCount > 0 Then
            doUpdateStatus("操作完成，本次共加载数据 " & iLastDataLoadedCount & " 条。")
        ElseIf iLastDataLoadedCount = 0 Then
            doUpdateStatus("已无有更多数据可以加载。")
        ElseIf iLastDataLoadedCount = enumReturnCode.APILimitReached And iOA_APIRem = 0 Then
            doUpdateStatus("API已耗尽，操作中止，请在" & dOA_APIReset.ToString & "之后再尝试操作。")
        Else
            doUpdateStatus("获取数据时出现错误，操作中止，您可以使用「继续加载」功能手动向下加载。")
        End If
        ' The controls are restored before the flag is cleared, following the same order as the
        ' other completion handlers.
        doSwitchControlsEnabled()
        bIsWorking = False
    End Sub

    ''' <summary>
    ''' 添加数据到数据列表中
    ''' </summary>
    ''' <param name="e">数据源</param>
    ''' <remarks></remarks>
    Private Sub doInsertListView_Data(oi As Object, e As enumFollowManSourceType)
        ' Invoke blocks the worker until the row is added, so rows are added one at a time in the
        ' order the API returned them.
        If objList_Data.InvokeRequired Then
            Dim d As New odl_InsertListView_Data(AddressOf doInsertListView_Data)
            Me.Invoke(d, New Object() {oi, e})
        Else
            Dim lviNew As New ListViewItem
            ' oi must hold an objFFUser; the implicit conversion fails for anything else.
            Dim objFFUser As objFFUser = oi

            With lviNew
                .Text = String.Empty
                With .SubItems
                    .Add(objFFUser.sID)
                    .Add(objFFUser.sName)
                    .Add(objFFUser.sGender)
                    .Add(objFFUser.iFo.ToString)
                    .Add(objFFUser.iFoer.ToString)
                    .Add(objFFUser.iStatus.ToString)
                    .Add(objFFUser.iFav.ToString)
                    ' Year 1 is the default Date value and is treated as "no birthday". The empty
                    ' cell is what the string filter then sees.
                    If objFFUser.dBirthday.Year = 1 Or objFFUser.dBirthday.Month = 0 Or objFFUser.dBirthday.Day = 0 Then
                        .Add("")
                    Else
                        .Add(objFFUser.dBirthday.ToString("yyyy年MM月dd日"))
                    End If
                    .Add(objFFUser.sLocation)
                    .Add(objFFUser.sAvatar)
                    .Add(objFFUser.sPageURL)
                    .Add(IIf(objFFUser.bFollowing, "√", ""))
                    .Add(IIf(objFFUser.bProtected, "√", ""))
                    ' Columns 14 and 15 come from the source list, not from a query. A follower
                    ' list marks "follows me" and a blacklist marks "blocked"; otherwise both stay
                    ' empty until a friendship check fills them.
                    If e = enumFollowManSourceType.Follower Or e = enumFollowManSourceType.FollowerAll Then
                        .Add("√")
                    Else
                        .Add("")
                    End If
                    If e = enumFollowManSourceType.BlackList Or e = enumFollowManSourceType.BlackListAll Then
                        .Add("√")
                    Else
                        .Add("")
                    End If
                    .Add(objFFUser.dCreatedAt.ToString)

                    ' Whole days from account creation to now, stored as text for the filters and
                    ' the sort.
                    Dim iRegDays As Integer = DateDiff(DateInterval.Day, objFFUser.dCreatedAt, Now, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                    .Add(iRegDays.ToString)

                    ' Fewer than 1 day gives "0", which avoids a division by zero. Accounts
                    ' created before the fixed cut-off divide by iRegDays − 505: 1000 days and
                    ' 4950 statuses → 4950 / 495 = 10. For later accounts, 1000 statuses over 400
                    ' days is 2.5, and CInt rounds half to even → 2.
                    If iRegDays < 1 Then
                        .Add("0")
                    ElseIf objFFUser.dCreatedAt < Date.Parse("2009-06-08 00:00:00") Then
                        .Add(CInt(objFFUser.iStatus / (iRegDays - 505)).ToString)
                    Else
                        .Add(CInt(objFFUser.iStatus / iRegDays).ToString)
                    End If
                End With
            End With
            objList_Data.Items.Add(lviNew)
            objList_Data.EnsureVisible(objList_Data.Items.Count - 1)
        End If
    End Sub

    Public Delegate Sub odl_InsertListView_Data(oi As Object, e As enumFollowManSourceType)
#End Region

#Region "数据排序"

    ''' <summary>
    ''' Does nothing slow itself: doSortDataList marshals straight back to the UI thread, and this
    ''' worker only frames the work with the busy flag and the control toggle.
    ''' </summary>
    Private Sub bw_DataListSort_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles bw_DataListSort.DoWork
        bIsWorking = True
        doSwitchControlsEnabled()
        doUpdateStatus("正在排序，请稍候...")
        doSortDataList(e.Argument)
    End Sub

    ''' <summary>
    ''' A repeated click on the same column flips the order (None or Ascending → Descending,
    ''' Descending → Ascending); a new column starts at Descending. Example: followers → descending,
    ''' followers again → ascending, message count → descending.
    ''' </summary>
    Private Sub doSortDataList(iColToSort As Integer)
        If objList_Data.InvokeRequired Then
            Dim d As New odl_SortDataList(AddressOf doSortDataList)
            Me.Invoke(d, New Object() {iColToSort})
        Else
            With objList_Data
                If iColToSort = iLastSortedColIndex Then
                    If .Sorting = SortOrder.Ascending Or .Sorting = SortOrder.None Then
                        .Sorting = SortOrder.Descending
                    Else
                        .Sorting = SortOrder.Ascending
                    End If
                Else
                    .Sorting = SortOrder.Descending
                End If

                iLastSortedColIndex = iColToSort

                ' Sort() runs with whichever comparer was set before this call, or the default
                ' when none was. Assigning the new comparer afterwards makes the ListView sort
                ' again, and that second sort applies this column and order.
                .Sort()
                .ListViewItemSorter = New ListViewItemComparer(iColToSort, .Sorting)
            End With
        End If
    End Sub

    Public Delegate Sub odl_SortDataList(c As Integer)

    Private Sub bw_DataListSort_RunWorkerCompleted(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw_DataListSort.RunWorkerCompleted
        doUpdateStatus("排序完成")
        doSwitchControlsEnabled()
        bIsWorking = False
    End Sub

#End Region

#Region "关注关系检查"

    ''' <summary>
    ''' Queries every row by position, from 0 to the row count at the start, with one API call per
    ''' row. The results are written back by the same index, so rows must keep their positions until
    ''' the worker finishes.
    ''' </summary>
    Private Sub bw_FriendshipCheck_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles bw_FriendshipCheck.DoWork
        bIsWorking = True
        doSwitchControlsEnabled()
        doUpdateStatus("正在查询关注和拉黑信息，请耐心等待...")
        Dim sDataUID As String
        Dim iLVIIndex As Integer

        For iLVIIndex = 0 To objList_Data.Items.Count - 1
            sDataUID = doGetListViewItemSubitemContent(objList_Data, iLVIIndex, 1)
            doCheckFriendShip(sDataUID, iLVIIndex)
        Next
    End Sub

    ''' <summary>
    ''' Shared by the worker and the synchronous menu item. It writes columns 12, 14 and 15 and
    ''' leaves column 13 untouched. A non-data reply leaves the row unchanged.
    ''' </summary>
    Private Sub doCheckFriendShip(sUID As String, idxItem As Integer)
        doUpdateStatus("正在查询【" & sCU_UID & "】<->【" & sUID & "】间的关系...")
        Dim objReceived As Object = doAPI_LoadFriendship(sCU_UID, sUID)
        Dim objData As New objData
        Dim objFFUR As New objFFUserRelationship
        If TypeOf objReceived Is objData Then
            objData = CType(objReceived, objData)
            objFFUR = CType(objData.oData, objFFUserRelationship)
            doSetListViewItemSubitemContent(objList_Data, idxItem, 12, doAssignFriendshipQueryResult(objFFUR.iA_Following_B))
            doSetListViewItemSubitemContent(objList_Data, idxItem, 14, doAssignFriendshipQueryResult(objFFUR.iA_FollowedBy_B))
            doSetListViewItemSubitemContent(objList_Data, idxItem, 15, doAssignFriendshipQueryResult(objFFUR.iA_Blocking_B))
        End If

    End Sub

    ''' <summary>
    ''' Invoke returns Object, and the implicit conversion turns it back into the String the
    ''' function declares.
    ''' </summary>
    Private Function doGetListViewItemSubitemContent(lv As ListView, idxItem As Integer, idxSubItem As Integer) As String
        If lv.InvokeRequired Then
            Dim d As New odl_doGetListViewItem(AddressOf doGetListViewItemSubitemContent)
            Return Me.Invoke(d, New Object() {lv, idxItem, idxSubItem})
        Else
            Return lv.Items.Item(idxItem).SubItems.Item(idxSubItem).Text
        End If

    End Function

    Public Delegate Function odl_doGetListViewItem(lv As ListView, idxItem As Integer, idxSubItem As Integer) As String

    Public Delegate Sub odl_doSetListViewItem(lv As ListView, idxCol As Integer, idxSubItem As Integer, sTextToSet As String)

    ''' <summary>
    ''' Writes one cell by item index, marshalling onto the UI thread when it is called from a
    ''' worker.
    ''' </summary>
    Private Sub doSetListViewItemSubitemContent(lv As ListView, idxItem As Integer, idxSubItem As Integer, sTextToSet As String)
        If lv.InvokeRequired Then
            Dim d As New odl_doSetListViewItem(AddressOf doSetListViewItemSubitemContent)
            Me.Invoke(d, New Object() {lv, idxItem, idxSubItem, sTextToSet})
        Else
            lv.Items.Item(idxItem).SubItems.Item(idxSubItem).Text = sTextToSet
        End If
    End Sub

    ''' <summary>
    ''' 1 gives "√", 0 gives empty, and any other value gives "？". Because "？" is non-empty, the
    ''' filters and the follow and block builders treat it as "set".
    ''' </summary>
    Private Function doAssignFriendshipQueryResult(i As Integer) As String
        If i = 1 Then
            Return "√"
        ElseIf i = 0 Then
            Return ""
        Else
            Return "？"
        End If
    End Function

    Private Sub bw_FriendshipCheck_RunWorkerCompleted(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw_FriendshipCheck.RunWorkerCompleted
        doUpdateStatus("操作完成，如有显示为「？」的数据，请右键再次查询，如为黑名单显示「？」，请选择右键菜单中的「检查是否已拉黑」。")
        doSwitchControlsEnabled()
        bIsWorking = False
    End Sub

#End Region

#Region "操作执行"

    ''' <summary>
    ''' Works on a snapshot taken on the UI thread and writes each result back by its index i. This
    ''' relies on the snapshot order matching the list order throughout the run.
    ''' </summary>
    Private Sub bw_DoWork_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles bw_DoWork.DoWork
        bIsWorking = True
        doSwitchControlsEnabled()

        ' Only rows with an empty column 5 run: rows already done are skipped, and ResetFailure
        ' empties failed rows to run them again.
        Dim lst As ArrayList = doGetOPListItems()
        Dim objLVI As ListViewItem
        Dim objCurrent As Object = Nothing
        Dim objResult As objReturn
        Dim sID As String
        Dim sOperation As String
        Dim i As Integer

        If lst.Count > 0 Then
            doUpdateStatus("正在处理，请稍候...")
            For i = 0 To lst.Count - 1
                objLVI = CType(lst.Item(i), ListViewItem)
                ' Rows that already hold a result are skipped, so both successes and unreset
                ' failures are left alone.
                If Not String.IsNullOrEmpty(objLVI.SubItems(5).Text) Then Continue For
                sID = objLVI.SubItems(1).Text
                sOperation = objLVI.SubItems(2).Text

                ' These codes must match the ones written by the doMakeOPItem_ builders.
                Select Case sOperation
                    Case "FOLLOW"
                        objCurrent = doAPI_FollowUser(sID)
                    Case "UNFOLLOW"
                        objCurrent = doAPI_UnFollowUser(sID)
                    Case "BLOCK"
                        objCurrent = doAPI_BlockUser(sID)
                    Case "UNBLOCK"
                        objCurrent = doAPI_UnblockUser(sID)
                    Case "ACCEPTFOLLOW"
                        objCurrent = doAPI_AccpetFollowRequest(sID)
                    Case "DENYFOLLOW"
                        objCurrent = doAPI_DenyFollowRequest(sID)
                End Select

                ' A result code of 1 counts as success. Any other code records "失败：" plus the
                ' returned text, which ResetFailure later looks for.
                objResult = objCurrent

                If objResult.iCode = 1 Then
                    doSetListViewItemSubitemContent(objList_OP, i, 5, "成功")
                Else
                    doSetListViewItemSubitemContent(objList_OP, i, 5, "失败：" & objResult.sText)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Copies the item references into a new ArrayList on the UI thread, so the worker iterates a
    ''' fixed list while the rows themselves remain shared with the ListView.
    ''' </summary>
    Private Function doGetOPListItems() As ArrayList
        If objList_OP.InvokeRequired Then
            Dim d As New odl_GetOPListItems(AddressOf doGetOPListItems)
            Return CType(Me.Invoke(d), ArrayList)
        Else
            Dim lst As New ArrayList
            Dim lviCheck As ListViewItem

            With objList_OP
                For Each lviCheck In .Items
                    lst.Add(lviCheck)
                Next
            End With

            Return lst
        End If
    End Function

    Public Delegate Function odl_GetOPListItems() As ArrayList

    Private Sub bw_DoWork_RunWorkerCompleted(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw_DoWork.RunWorkerCompleted
        doUpdateStatus("操作完成")
        doSwitchControlsEnabled()
        bIsWorking = False
    End Sub

#End Region

#Region "其他过程"

    Private Sub lblOPGuide_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles lblOPGuide.MouseUp
        MsgBox("【上方的数据列表】" & vbNewLine & _
               "1、单击每行的「√」列对项目进行选取，选取后可进行（取消）关注、检查关注关系及加入或移出黑名单的操作；" & vbNewLine & _
               "2、右键点击某一行，可对该行数据进行（取消）关注、检查关注关系及加入或移出黑名单的操作；" & vbNewLine & _
               "3、单击某行除第一列「√」之外的项目，可将该行该列的数据复制到剪贴板；" & vbNewLine & _
               "4、单击内容为纯数字的某列的表头（如「消息数」），可对数据进行排序，多次点击可在递增与递减间切换；" & vbNewLine & _
               "5、双击每行数据，可查看数据的详细信息。" & vbNewLine & _
               "【下方的操作列表】" & vbNewLine & _
               "1、单击每行的「√」列对项目进行选取，选取后可按下「移除选定」删除对应的操作；" & vbNewLine & _
               "2、单击某行除第一列「√」之外的项目，可将该行该列的数据复制到剪贴板；" _
               , MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "操作提示")
    End Sub

#End Region

End Class
