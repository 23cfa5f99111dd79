Imports System.Reflection

''' <summary>
''' Drives the follow-management form through its source buttons, filters, sort, relationship checks
''' and operation queue. Each test loads a list from the service, acts on it through the form's own
''' handlers, and then checks both the list cells and what modAPI reports afterwards. Waits go
''' through Run or UI.Pump, which hold until the worker is idle and the DoWork button is enabled
''' again.
''' </summary>
Public Class FollowManTests
    Inherits FormTests(Of frmFollowMan)

    ''' <summary>
    ''' Takes the list by control name and reads column i of every row.
    ''' </summary>
    Private Overloads Function Column(sList As String, i As Integer) As String()
        Return Column(List(sList), i)
    End Function

    ''' <summary>
    ''' Finds a row by the user ID in column 1; First throws if no row matches.
    ''' </summary>
    Private Function Row(sId As String) As ListViewItem
        Return List("objList_Data").Items.Cast(Of ListViewItem).First(Function(l) l.SubItems(1).Text = sId)
    End Function

    ''' <summary>
    ''' Leaves exactly one row selected, so the menu commands that follow see only that row.
    ''' </summary>
    Private Sub SelectOnly(sId As String)
        For Each l As ListViewItem In List("objList_Data").Items
            l.Selected = l.SubItems(1).Text = sId
        Next
    End Sub

    ''' <summary>
    ''' Waits like DataManTests.Run, but on the DoWork button, which this form re-enables when work
    ''' ends.
    ''' </summary>
    Private Sub Run(w As ComponentModel.BackgroundWorker, act As Action)
        act()
        UI.Pump(Function() Not w.IsBusy AndAlso f.btnOP_DoWork.Enabled)
    End Sub

    ''' <summary>
    ''' Choosing the radio picks the list; the button defaults to load-by-page.
    ''' </summary>
    Private Sub Load(opt As RadioButton, Optional btn As Button = Nothing)
        opt.Checked = True
        Run(f.bw_LoadData, AddressOf If(btn, f.btnSource_LoadByPage).PerformClick)
    End Sub

    <Fact>
    Public Sub LoadsEachListByPageAllPagesAndReload()
        ' The following list has 3 users. Column 12 is ticked for each of them, and column 13 only
        ' for the third.
        Load(f.optSource_Fo)
        Assert.Equal({"alice", "bob", "grace"}, Column("objList_Data", 1))
        Assert.Equal({"√", "√", "√"}, Column("objList_Data", 12))
        Assert.Equal({"", "", "√"}, Column("objList_Data", 13))
        Dim a As ListViewItem = Row("alice")
        Assert.Equal({"爱丽丝", "女", "2", "1", "5", "1", "1992年02月29日", "北京"}, Enumerable.Range(2, 8).Select(Function(i) a.SubItems(i).Text).ToArray())
        ' Column 16 holds the creation time formatted with Date.ToString, and column 17 the whole
        ' days since then.
        Assert.Equal(CDate("2008-05-01 17:30:00").ToString(), a.SubItems(16).Text)
        Dim iDays As Integer = DateDiff(DateInterval.Day, CDate("2008-05-01 17:30:00"), Now)
        Assert.Equal(iDays.ToString(), a.SubItems(17).Text)
        ' Column 18 divides the status count by (days − 505) and rounds with CInt, so it follows
        ' the current date.
        Assert.Equal(CInt(5 / (iDays - 505)).ToString(), a.SubItems(18).Text)
        Assert.Equal("", Row("bob").SubItems(8).Text)
        ' A reload of the current page waits inline and still gives 3 rows, with none duplicated.
        f.btnSource_RefreshCurrent.PerformClick()
        UI.Pump(Function() Not f.bw_LoadData.IsBusy AndAlso f.btnOP_DoWork.Enabled)
        Assert.Equal(3, List("objList_Data").Items.Count)

        Load(f.optSource_Foer)
        ' Followers come 60 on page 1 and 5 on page 2, 65 in all. Column 14 is ticked for each
        ' follower.
        Assert.Equal(60, List("objList_Data").Items.Count)
        Assert.All(Column("objList_Data", 14), Sub(s) Assert.Equal("√", s))
        Load(f.optSource_Foer)
        Assert.Equal((65, "2", "操作完成，本次共加载数据 5 条。"), (List("objList_Data").Items.Count, f.lblSource_CurrentPage.Text, f.lblStatus.Text))
        Load(f.optSource_Foer)
        Assert.Equal("已无有更多数据可以加载。", f.lblStatus.Text)
        ' Load-all fetches all 65 at once, replacing the list rather than adding to it.
        Load(f.optSource_Foer, f.btnSource_LoadAll)
        Assert.Equal((65, "操作完成，本次共加载数据 65 条。"), (List("objList_Data").Items.Count, f.lblStatus.Text))
        ' A reload after all pages loads them all again.
        Run(f.bw_LoadData, AddressOf f.btnSource_RefreshCurrent.PerformClick)
        Assert.Equal(65, List("objList_Data").Items.Count)

        ' The blacklist holds one user, with column 15 ticked; the follow-request list also holds
        ' one.
        Load(f.optSource_Blacklist)
        Assert.Equal({"dave"}, Column("objList_Data", 1))
        Assert.Equal("√", Row("dave").SubItems(15).Text)
        Load(f.optSource_FollowRequest, f.btnSource_LoadAll)
        Assert.Equal({"erin"}, Column("objList_Data", 1))
    End Sub

    ''' <summary>
    ''' Ticks a filter group, picks the criterion by combo index and the mode by radio, and
    ''' optionally sets the value. It applies, records the column-1 IDs, then unticks and undoes, so
    ''' all 65 rows return each time.
    ''' </summary>
    Private Function Filter(chk As CheckBox, lst As ComboBox, iIndex As Integer, opt As RadioButton, Optional setValue As Action = Nothing) As String()
        chk.Checked = True
        lst.SelectedIndex = iIndex
        opt.Checked = True
        If setValue IsNot Nothing Then setValue()
        f.btnFilter_Apply.PerformClick()
        Dim kept As String() = Column("objList_Data", 1)
        chk.Checked = False
        f.btnFilter_Undo.PerformClick()
        Return kept
    End Function

    <Fact>
    Public Sub FiltersAndNumericSortBothWays()
        Load(f.optSource_Foer, f.btnSource_LoadAll)
        ' Include on criterion 1 keeps 62 of 65. The Exclude call sets no text and reuses the
        ' value left in the box, keeping the other 3.
        Assert.Equal(62, Filter(f.chkFilter_String, f.lstFilter_StringType, 1, f.optFilter_String_Include, Sub() f.txtFilter_StringValue.Text = "饭友").Length)
        Assert.Equal({"alice", "carol", "grace"}, Filter(f.chkFilter_String, f.lstFilter_StringType, 1, f.optFilter_String_Exclude).OrderBy(Function(s) s))
        Assert.Equal({"alice"}, Filter(f.chkFilter_String, f.lstFilter_StringType, 2, f.optFilter_String_Include, Sub() f.txtFilter_StringValue.Text = "北京"))
        Assert.Equal({"alice", "carol", "grace"}, Filter(f.chkFilter_String, f.lstFilter_StringType, 3, f.optFilter_String_Include, Sub() f.txtFilter_StringValue.Text = "女").OrderBy(Function(s) s))
        Assert.Equal({"alice"}, Filter(f.chkFilter_String, f.lstFilter_StringType, 4, f.optFilter_String_Include, Sub() f.txtFilter_StringValue.Text = "1992"))
        Assert.Equal({"carol"}, Filter(f.chkFilter_String, f.lstFilter_StringType, 0, f.optFilter_String_Include, Sub() f.txtFilter_StringValue.Text = "car"))
        ' Value criterion 2 above 0 keeps two users; criterion 4 below 100000 keeps all 65.
        Assert.Equal({"alice", "grace"}, Filter(f.chkFilter_Value, f.lstFilter_ValueType, 2, f.optFilter_Value_Larger, Sub() f.txtFilter_ValueValue.Value = 0).OrderBy(Function(s) s))
        Assert.Equal({"alice"}, Filter(f.chkFilter_Value, f.lstFilter_ValueType, 0, f.optFilter_Value_Equal, Sub() f.txtFilter_ValueValue.Value = 2))
        Assert.Equal(65, Filter(f.chkFilter_Value, f.lstFilter_ValueType, 4, f.optFilter_Value_Smaller, Sub() f.txtFilter_ValueValue.Value = 100000).Length)
        Assert.Equal({"grace"}, Filter(f.chkFilter_Boolean, f.lstFilter_BooleanType, 1, f.optFilter_Boolean_True))
        ' True keeps 1 and False keeps 64, which splits the 65 rows between them.
        Assert.Equal(64, Filter(f.chkFilter_Boolean, f.lstFilter_BooleanType, 1, f.optFilter_Boolean_False).Length)
        Assert.Equal(65, List("objList_Data").Items.Count)

        ' A click on numeric column 6 runs bw_DataListSort. The first click sorts descending with
        ' 5 on top; the second sorts ascending.
        Dim Sort = Sub(iCol As Integer) Run(f.bw_DataListSort, Sub() Raise("objList_Data_ColumnClick", List("objList_Data"), New ColumnClickEventArgs(iCol)))
        Sort(6)
        Dim counts As Integer() = Column("objList_Data", 6).Select(Function(s) CInt(s)).ToArray()
        Assert.Equal(counts.OrderByDescending(Function(i) i), counts)
        Assert.Equal(5, counts(0))
        Sort(6)
        counts = Column("objList_Data", 6).Select(Function(s) CInt(s)).ToArray()
        Assert.Equal(counts.OrderBy(Function(i) i), counts)
        Assert.Equal("排序完成", f.lblStatus.Text)
        ' A click on a text column doesn't sort.
        Raise("objList_Data_ColumnClick", List("objList_Data"), New ColumnClickEventArgs(2))
        Assert.False(f.bw_DataListSort.IsBusy)
    End Sub

    <Fact>
    Public Sub RelationChecksWriteTheServicesAnswers()
        Load(f.optSource_Fo)
        UI.Reset(DialogResult.Yes)
        ' Yes answers the confirmation. The check fills column 14 from the service's answers and
        ' leaves columns 12 and 15 as loaded.
        Run(f.bw_FriendshipCheck, AddressOf f.btnData_CheckMutualFollow.PerformClick)
        Assert.Contains("是否继续", UI.LastMessage())
        Assert.Equal({"√", "", "√"}, Column("objList_Data", 14))
        Assert.Equal({"√", "√", "√"}, Column("objList_Data", 12))
        Assert.Equal({"", "", ""}, Column("objList_Data", 15))

        ' The service state is changed first. Each single-row menu check then updates only the
        ' selected row before PerformClick returns: unfollowing clears column 12 and blocking
        ' ticks column 15.
        modAPI.doAPI_UnFollowUser("bob")
        SelectOnly("bob")
        f.mnuDataOP_CheckFriendship.PerformClick()
        Assert.Equal("", Row("bob").SubItems(12).Text)
        modAPI.doAPI_BlockUser("bob")
        f.mnuDataOP_CheckIfBlocked.PerformClick()
        Assert.Equal("√", Row("bob").SubItems(15).Text)
        Assert.Equal("操作完成", f.lblStatus.Text)
    End Sub

    <Fact>
    Public Sub NoSortOrSingleRowCheckWhileTheCheckRuns()
        Load(f.optSource_Fo)
        UI.Reset(DialogResult.Yes)
        ' Not waited on. The test spins up to 10 seconds until the private bIsWorking flag is set.
        f.btnData_CheckMutualFollow.PerformClick()
        ' The worker waits for the UI thread at its first control toggle, with its busy flag set.
        Dim fWorking = GetType(frmFollowMan).GetField("bIsWorking", flags)
        Threading.SpinWait.SpinUntil(Function() CBool(fWorking.GetValue(f)), 10000)
        ' While the check runs, a numeric column click starts no sort and the single-row checks
        ' leave the flag set. After the check the rows match the uninterrupted run.
        Raise("objList_Data_ColumnClick", List("objList_Data"), New ColumnClickEventArgs(6))
        Assert.False(f.bw_DataListSort.IsBusy)
        SelectOnly("bob")
        f.mnuDataOP_CheckFriendship.PerformClick()
        f.mnuDataOP_CheckIfBlocked.PerformClick()
        Assert.True(fWorking.GetValue(f))
        UI.Pump(Function() Not f.bw_FriendshipCheck.IsBusy AndAlso f.btnOP_DoWork.Enabled)
        Assert.Equal({"alice", "bob", "grace"}, Column("objList_Data", 1))
        Assert.Equal({"√", "", "√"}, Column("objList_Data", 14))
    End Sub

    <Fact>
    Public Sub QueuedFollowOperationsRunAgainstTheService()
        Load(f.optSource_Fo)
        ' The ticked user already has column 12 set, so Follow queues UNFOLLOW and MakeBlackListed
        ' queues BLOCK.
        Row("bob").Text = "√"
        f.btnData_Follow.PerformClick()
        f.btnData_MakeBlackListed.PerformClick()
        ' The direction follows the 已关注 / 已拉黑 cells; "？" counts as set.
        Row("alice").SubItems(12).Text = "？"
        Row("alice").SubItems(15).Text = "？"
        SelectOnly("alice")
        f.mnuDataOP_Follow.PerformClick()
        f.mnuDataOP_Block.PerformClick()
        Row("grace").SubItems(12).Text = ""
        SelectOnly("grace")
        f.mnuDataOP_Follow.PerformClick()
        Assert.Equal({"UNFOLLOW", "BLOCK", "UNFOLLOW", "UNBLOCK", "FOLLOW"}, Column("objList_OP", 2))
        Run(f.bw_DoWork, AddressOf f.btnOP_DoWork.PerformClick)
        ' UNBLOCK fails because the service has no block, and FOLLOW fails because the service
        ' still has the follow. The cell was only blanked in the list.
        Assert.Equal({"成功", "成功", "成功", "失败：没有拉黑此用户", "失败：已经关注了此用户"}, Column("objList_OP", 5))
        ' Following drops from 3 to 1 after the two successful unfollows, while the ticked user
        ' stays blacklisted.
        Assert.Equal(1, CType(CType(modAPI.doAPI_LoadFollowList(False, 1), modPublic.objData).oData, ArrayList).Count)
        Assert.True(modAPI.doAPI_LoadIfUserInBlackList("bob"))

        ' Resetting blanks only the failed results.
        f.btnOP_ResetFailure.PerformClick()
        Assert.Equal({"成功", "成功", "成功", "", ""}, Column("objList_OP", 5))
        ' Running again runs only the reset rows.
        Run(f.bw_DoWork, AddressOf f.btnOP_DoWork.PerformClick)
        Assert.Equal({"成功", "成功", "成功", "失败：没有拉黑此用户", "失败：已经关注了此用户"}, Column("objList_OP", 5))
        f.btnOP_ResetFailure.PerformClick()
        ' RemoveSuccess keeps the two failures; ticking the first and removing the selected rows
        ' drops UNBLOCK.
        f.btnOP_RemoveSuccess.PerformClick()
        Assert.Equal({"UNBLOCK", "FOLLOW"}, Column("objList_OP", 2))
        List("objList_OP").Items(0).Text = "√"
        f.btnOP_RemoveSelected.PerformClick()
        Assert.Equal({"FOLLOW"}, Column("objList_OP", 2))

        ' Follow requests: accept the ticked one, deny one that asked nothing.
        List("objList_OP").Items(0).Text = "√"
        f.btnOP_RemoveSelected.PerformClick()
        Load(f.optSource_FollowRequest)
        Row("erin").Text = "√"
        ' Accept takes the ticked row; Deny takes the selected one, the same user. Accept
        ' succeeds, Deny then finds no request, and the friendship shows iA_FollowedBy_B as 1.
        f.mnuProcessFollowReq_Accept.PerformClick()
        SelectOnly("erin")
        f.mnuDataOP_DenyFollowReq.PerformClick()
        Run(f.bw_DoWork, AddressOf f.btnOP_DoWork.PerformClick)
        Assert.Equal({"成功", "失败：此用户没有向你发送关注请求"}, Column("objList_OP", 5))
        Dim rel As modPublic.objFFUserRelationship = CType(modAPI.doAPI_LoadFriendship("tester", "erin"), modPublic.objData).oData
        Assert.Equal(1, rel.iA_FollowedBy_B)
    End Sub

    <Fact>
    Public Sub StatusesPerDayRule()
        ' Builds a user with only an ID, creation date and status count. It inserts the user as a
        ' Following row through the private handler and returns column 18.
        Dim Insert = Function(dCreated As Date, iStatus As Integer) As String
                         Dim u As New modPublic.objFFUser With {.sID = "x" & iStatus, .dCreatedAt = dCreated, .iStatus = iStatus}
                         Raise("doInsertListView_Data", u, modPublic.enumFollowManSourceType.Following)
                         Return Row(u.sID).SubItems(18).Text
                     End Function
        Assert.Equal("0", Insert(Now, 10))
        ' The status count is chosen as (days − 505) × 5 for this 2009 account, so the result is 5
        ' whatever today is.
        Assert.Equal("5", Insert(New Date(2009, 6, 7), CInt((DateDiff(DateInterval.Day, New Date(2009, 6, 7), Now) - 505) * 5)))
        ' For an account 705 days old the divisor is the plain day count: 1410 / 705 = 2.
        Assert.Equal("2", Insert(Now.AddDays(-705), 1410))
    End Sub

    <Fact>
    Public Sub DoubleClickShowsTheUsersDetails()
        Load(f.optSource_Fo)
        Dim d As frmUserDetail = Nothing
        Dim bAvatar As Boolean
        ' Raise returns only after the dialog closes. So this timer polls every 50 ms until the
        ' dialog exists and its avatar worker is idle, then records the result and closes it.
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub()
                                 d = Application.OpenForms.OfType(Of frmUserDetail).FirstOrDefault()
                                 If d Is Nothing OrElse d.bw_LoadAvatar.IsBusy Then Exit Sub
                                 tmr.Stop()
                                 bAvatar = d.imgAvatar.Image.Width = 48
                                 d.Close()
                             End Sub
        tmr.Start()
        SelectOnly("alice")
        Raise("objList_Data_DoubleClick", List("objList_Data"), EventArgs.Empty)
        ' A closed dialog is not disposed; left to the finalizer, Mono's Form.Dispose(False) would
        ' touch its owner from the finalizer thread.
        d.Dispose()
        Assert.True(bAvatar)
        Assert.Equal({"爱丽丝", "alice", "女", "2 个", "5 条", "1992年02月29日", "北京", "http://example.com/alice"},
                     {d.lblName.Text, d.lblValue1.Text, d.lblValue2.Text, d.lblValue3.Text, d.lblValue5.Text, d.lblValue7.Text, d.lblValue8.Text, d.lblValue9.Text})
        Assert.Equal({True, False, False, False}, {d.lblValue10.Checked, d.lblValue11.Checked, d.lblValue12.Checked, d.lblValue13.Checked})
        Assert.Equal(Row("alice").SubItems(17).Text & "天", d.lblValue15.Text)
        ' The links hand the URL to Process.Start, which finds no browser here.
        For Each sLink In {"lblValue1_LinkClicked", "lblValue9_LinkClicked"}
            ' The private link handlers are invoked by reflection, so their exception arrives
            ' wrapped in TargetInvocationException.
            Dim ex = Assert.Throws(Of TargetInvocationException)(Sub() GetType(frmUserDetail).GetMethod(sLink, flags).Invoke(d, {d.lblValue1, Nothing}))
            Assert.IsType(Of ComponentModel.Win32Exception)(ex.InnerException)
        Next

        ' An avatar that can't be downloaded gives the placeholder.
        Row("bob").SubItems(10).Text = "http://img.fanfou.com/none.jpg"
        Dim c As Color
        tmr = New Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub()
                                 d = Application.OpenForms.OfType(Of frmUserDetail).FirstOrDefault()
                                 If d Is Nothing OrElse d.bw_LoadAvatar.IsBusy Then Exit Sub
                                 tmr.Stop()
                                 c = CType(d.imgAvatar.Image, Bitmap).GetPixel(0, 0)
                                 d.Close()
                             End Sub
        tmr.Start()
        SelectOnly("bob")
        Raise("objList_Data_DoubleClick", List("objList_Data"), EventArgs.Empty)
        d.Dispose()
        Assert.Equal(Color.White.ToArgb(), c.ToArgb())
    End Sub
End Class
