Imports System.Reflection

Public Class DataManTests
    Inherits FormTests(Of frmDataMan)

    ''' <summary>
    ''' Looks up the form's data list by its control name; Ops does the same for the operation queue
    ''' list.
    ''' </summary>
    Private Function Data() As ListViewNF
        Return List("objList_Data")
    End Function

    Private Function Ops() As ListViewNF
        Return List("objList_OP")
    End Function

    ''' <summary>Raises one of the form's mouse handlers as a click of the given button there.</summary>
    Private Sub Mouse(sHandler As String, sender As Object, b As MouseButtons, Optional p As Point = Nothing)
        ' Middle-button events carry a click count of 1 and all other buttons 2; when p is omitted
        ' the click lands at the origin.
        Raise(sHandler, sender, New MouseEventArgs(b, If(b = MouseButtons.Middle, 1, 2), p.X, p.Y, 0))
    End Sub

    ''' <summary>
    ''' The optional action is what starts worker w. Results are read only once w is idle and the
    ''' Execute button is enabled again, so the form has finished restoring its controls after the
    ''' work.
    ''' </summary>
    Private Sub Run(w As ComponentModel.BackgroundWorker, Optional act As Action = Nothing)
        If act IsNot Nothing Then act()
        UI.Pump(Function() Not w.IsBusy AndAlso f.btnOP_Execute.Enabled)
    End Sub

    ''' <summary>
    ''' The per-page value also sets how many rows one page adds: 30 gives 30 rows on page 1. The
    ''' status source is loaded through its MouseUp handler with a left click.
    ''' </summary>
    Private Sub LoadStatuses(Optional iPerPage As Integer = 60)
        f.txtSource_DataPerPage.Value = iPerPage
        Run(f.bw_LoadData, Sub() Mouse("btnSource_Status_MouseUp", f.btnSource_Status, MouseButtons.Left))
    End Sub

    ''' <summary>
    ''' Starts the whole queue with the Execute button and waits for bw_DoOP.
    ''' </summary>
    Private Sub Execute()
        Run(f.bw_DoOP, AddressOf f.btnOP_Execute.PerformClick)
    End Sub

    <Fact>
    Public Sub LoadsEachSourcePageByPage()
        ' A per-page value of 47 reads back as 40, and the assertion pins that.
        f.txtSource_DataPerPage.Value = 47
        Assert.Equal(40D, f.txtSource_DataPerPage.Value)
        LoadStatuses(30)
        Assert.Equal(30, Data().Items.Count)
        Assert.Equal(("1", "操作完成，本次共加载数据 30 条。"), (f.lblSource_CurrentPage.Text, f.lblStatus.Text))
        ' At 30 per page, page 2 adds 30 and page 3 the last 10, giving 70. So the source holds 70
        ' statuses, and the status line counts only the latest page.
        Run(f.bw_LoadData, AddressOf f.btnSource_ContinueLoadData.PerformClick)
        Run(f.bw_LoadData, AddressOf f.btnSource_ContinueLoadData.PerformClick)
        Assert.Equal(70, Data().Items.Count)
        Assert.Equal(("3", "操作完成，本次共加载数据 10 条。"), (f.lblSource_CurrentPage.Text, f.lblStatus.Text))
        ' The first row's ID in column 2 must equal the first status the service returns for page
        ' 1, so the list keeps the service's order.
        Assert.Equal(CType(CType(modAPI.doAPI_LoadStatus("tester", 60, 1), modPublic.objData).oData(0), modPublic.objFFStatus).sID, Data().Items(0).SubItems(2).Text)
        ' A fourth page finds nothing left and says so in the status line.
        Run(f.bw_LoadData, AddressOf f.btnSource_ContinueLoadData.PerformClick)
        Assert.Equal("已无有更多数据可以加载。", f.lblStatus.Text)

        ' Loading favorites replaces the statuses instead of adding to them: 8 rows, each with
        ' TRUE in column 5.
        Run(f.bw_LoadData, AddressOf f.btnSource_Fav.PerformClick)
        Assert.Equal(8, Data().Items.Count)
        Assert.All(Column(Data(), 5), Sub(s) Assert.Equal("TRUE", s))
        ' The inbox loads through its MouseUp handler. For messages, column 5 holds the other
        ' party and column 3 the replied-to message.
        Run(f.bw_LoadData, Sub() Mouse("btnSource_PMInbox_MouseUp", f.btnSource_PMInbox, MouseButtons.Left))
        Assert.Equal({"格蕾丝", "卡罗尔", "鲍勃", "爱丽丝"}, Column(Data(), 5))
        Run(f.bw_LoadData, AddressOf f.btnSource_PMOutbox.PerformClick)
        Assert.Equal({"卡罗尔", "鲍勃", "爱丽丝"}, Column(Data(), 5))
        Assert.Equal({"", "3", "1"}, Column(Data(), 3))
    End Sub

    ''' <summary>
    ''' Ticks one filter, optionally sets its text, applies it and records the IDs in column 2 of
    ''' the kept rows. It then unticks and undoes, so each call starts from the full list, as the
    ''' count of 60 afterwards shows.
    ''' </summary>
    Private Function Filter(chk As CheckBox, Optional txt As Control = Nothing, Optional sText As String = "") As String()
        chk.Checked = True
        If txt IsNot Nothing Then txt.Text = sText
        f.btnFilter_Apply.PerformClick()
        Dim kept As String() = Column(Data(), 2)
        chk.Checked = False
        f.btnFilter_Undo.PerformClick()
        Return kept
    End Function

    <Fact>
    Public Sub FiltersKeepTheMatchingRowsAndUndoRestores()
        LoadStatuses()
        ' Snapshot taken before any filtering. Ids gives the expected IDs in list order for a
        ' predicate over that snapshot.
        Dim rows = Data().Items.Cast(Of ListViewItem).ToList()
        Dim Ids = Function(p As Func(Of ListViewItem, Boolean)) rows.Where(p).Select(Function(l) l.SubItems(2).Text).ToArray()
        Assert.Equal(Ids(Function(l) l.SubItems(7).Text.Contains("天气")), Filter(f.chkFilter_Content, f.txtFilter_Content, "天气"))
        Assert.Equal(60, Data().Items.Count)
        Assert.Empty(Filter(f.chkFilter_Sender, f.txtFilter_Sender, "爱丽丝"))
        Assert.Equal(Ids(Function(l) l.SubItems(8).Text = "API"), Filter(f.chkFilter_Source, f.txtFilter_Source, "API"))
        ' The reply filter keeps the rows whose column 3 is not empty; 7 of the 60 do.
        Dim replies As String() = Filter(f.chkFilter_IRT)
        Assert.Equal(7, replies.Length)
        Assert.Equal(Ids(Function(l) l.SubItems(3).Text <> ""), replies)
        Assert.Equal(Ids(Function(l) l.SubItems(7).Text.StartsWith("转发")), Filter(f.chkFilter_Repost))
        ' The faved filter keeps none of the loaded statuses.
        Assert.Empty(Filter(f.chkFilter_Faved))
        ' A range from the 10th row's time to the first row's keeps exactly the first ten rows. So
        ' the list runs newest first and both ends of the range are kept.
        f.txtFilter_DateFrom.Value = CDate(rows(9).SubItems(9).Text)
        f.txtFilter_DateTo.Value = CDate(rows(0).SubItems(9).Text)
        Assert.Equal(Ids(Function(l) rows.IndexOf(l) < 10), Filter(f.chkFilter_DateRange))

        ' Direct messages: content in column 6, the other party in 5, the replied-to message in 3.
        Run(f.bw_LoadData, AddressOf f.btnSource_PMOutbox.PerformClick)
        Assert.Equal({"4"}, Filter(f.chkFilter_Content, f.txtFilter_Content, "老地方"))
        Assert.Equal({"6"}, Filter(f.chkFilter_Sender, f.txtFilter_Sender, "卡罗尔"))
        Assert.Equal({"4", "2"}, Filter(f.chkFilter_IRT))
        ' All 3 outbox messages pass the repost filter.
        Assert.Equal(3, Filter(f.chkFilter_Repost).Length)
    End Sub

    <Fact>
    Public Sub QueuedOperationsRunAgainstTheService()
        LoadStatuses()
        Dim lv As ListViewNF = Data()
        ' A click on the √ header ticks all rows while one is unticked, then unticks all.
        Raise("objList_Data_ColumnClick", lv, New ColumnClickEventArgs(0))
        Assert.All(Column(lv, 0), Sub(s) Assert.Equal("√", s))
        Raise("objList_Data_ColumnClick", lv, New ColumnClickEventArgs(0))
        Assert.All(Column(lv, 0), Sub(s) Assert.Equal("", s))
        ' A click in the √ column ticks one row; a click on another cell copies it.
        lv.Items(0).Selected = True
        ' The click lands 2 pixels inside the √ cell of row 0, which ticks that row.
        Mouse("objList_Data_MouseUp", lv, MouseButtons.Left, lv.Items(0).SubItems(0).Bounds.Location + New Size(2, 2))
        Assert.Equal("√", lv.Items(0).Text)
        Mouse("objList_Data_MouseUp", lv, MouseButtons.Left, lv.Items(0).SubItems(7).Bounds.Location + New Size(2, 2))
        Assert.Equal("下列内容已复制到剪贴板：" & lv.Items(0).SubItems(7).Text, f.lblStatus.Text)
        Mouse("objList_Data_MouseDoubleClick", lv, MouseButtons.Left, lv.Items(0).SubItems(7).Bounds.Location + New Size(2, 2))
        Assert.Contains("消息ID：" & lv.Items(0).SubItems(2).Text, UI.LastMessage())

        Dim sFirst As String = lv.Items(0).SubItems(2).Text, sFirstText As String = lv.Items(0).SubItems(7).Text
        ' Both deletes queue the same status; the second fails once the first has removed it. The
        ' queued favorite of that status fails too.
        f.btnDataOP_Delete.PerformClick()
        f.btnDataOP_Delete.PerformClick()
        f.btnDataOP_Fav.PerformClick()
        ' The input answer becomes a comment placed before the 转@ prefix of the repost.
        UI.InputAnswer = "好"
        f.btnDataOP_Repost.PerformClick()
        ' The context menu acts on the one selected row.
        lv.Items(0).Selected = False
        lv.Items(1).Selected = True
        ' A status with an ampersand, as the list shows it.
        lv.Items(1).SubItems(7).Text = "R&amp;B"
        ' An empty answer gives a repost with no comment before the prefix.
        UI.InputAnswer = ""
        f.mnuDataOP_Repost.PerformClick()
        f.mnuDataOP_Fav.PerformClick()
        ' The operation type is the part of column 3 before the first comma. Queue order is click
        ' order: buttons act on ticked rows, menu items on the selected row.
        Assert.Equal({"DELETE", "DELETE", "FAV", "REPOST", "REPOST", "FAV"}, Column(Ops(), 3).Select(Function(s) s.Split(","c)(0)).ToArray())
        Execute()
        Assert.Equal({"删除消息成功", "删除消息失败：没有这条消息", "收藏消息失败：没有这条消息", "转发消息成功", "转发消息成功", "收藏消息成功"}, Column(Ops(), 7))
        Dim latest = CType(CType(modAPI.doAPI_LoadStatus("tester", 2, 1), modPublic.objData).oData, ArrayList)
        ' The reposted text reads back as the list showed it. A search for the plain ampersand
        ' form still finds that status once.
        Assert.Equal("转@测试员 " & lv.Items(1).SubItems(7).Text, latest(0).sContent)
        Assert.Equal("好 转@测试员 " & sFirstText, latest(1).sContent)
        Assert.Equal(1, CType(modAPI.doAPI_SearchPublicTimeLine("R&B"), modPublic.objData).oData.Count)
        Assert.Equal(1, modAPI.doAPI_VerifyCredentials().iCode)
        ' Worked counts: favorites 8 + 1 = 9, because only the menu favorite succeeded. Statuses
        ' 70 − 1 deleted + 2 reposts = 71.
        Assert.Equal(9, modPublic.iCU_Fav)
        Assert.Equal(71, modPublic.iCU_Status)

        ' Reset failed empties the two failures; remove done keeps them; remove ticked drops the ticked.
        f.btnOP_ResetFailure.PerformClick()
        Assert.Equal({"删除消息成功", "", "", "转发消息成功", "转发消息成功", "收藏消息成功"}, Column(Ops(), 7))
        f.btnOP_RemoveAll.PerformClick()
        ' Of 6 operations, 4 ended in 成功 and were removed, leaving the 2 blanked failures.
        Assert.Equal(2, Ops().Items.Count)
        Ops().Items(0).Text = "√"
        f.btnOP_Remove.PerformClick()
        Assert.Equal({"FAV"}, Column(Ops(), 3))
        ' The remaining FAV targets the deleted status and fails again, so RemoveAll keeps it.
        Execute()
        Assert.Equal({"收藏消息失败：没有这条消息"}, Column(Ops(), 7))
        f.btnOP_RemoveAll.PerformClick()
        Assert.Equal(1, Ops().Items.Count)
    End Sub

    <Fact>
    Public Sub DeletesEverythingLoadedOrOfAType()
        Run(f.bw_LoadData, AddressOf f.btnSource_Fav.PerformClick)
        ' Delete-all on the loaded favorites queues one operation per row, 8 in all, each an
        ' unfavorite. Afterwards the favorites load returns code −5, as the emptied inbox does
        ' below.
        f.mnuDeleteAll_Current.PerformClick()
        Assert.Equal(8, Ops().Items.Count)
        Execute()
        Assert.All(Column(Ops(), 7), Sub(s) Assert.Equal("取消收藏成功", s))
        Assert.Equal(-5, CType(modAPI.doAPI_LoadFavorites("tester", 60, 1), modPublic.objReturn).iCode)

        Run(f.bw_LoadData, Sub() Mouse("btnSource_PMInbox_MouseUp", f.btnSource_PMInbox, MouseButtons.Left))
        ' Answering No queues nothing, so the count stays 8. Answering Yes adds one DELETEALL at
        ' index 8, which reports the inbox's 4 messages deleted.
        UI.Reset(DialogResult.No)
        f.mnuDeleteAll_All.PerformClick()
        Assert.Equal(8, Ops().Items.Count)
        UI.Reset(DialogResult.Yes)
        f.mnuDeleteAll_All.PerformClick()
        Assert.Contains("真的要删除所有的已收私信吗", UI.LastMessage())
        Execute()
        Assert.Equal("删除完成，共删除 4 条", Ops().Items(8).SubItems(7).Text)
        Assert.Equal(-5, CType(modAPI.doAPI_LoadPM(True, 60, 1), modPublic.objReturn).iCode)
        ' "Remove done" keeps what doesn't end in 成功.
        f.btnOP_RemoveAll.PerformClick()
        Assert.Equal({"DELETEALL"}, Column(Ops(), 3))
    End Sub

    <Fact>
    Public Sub ThirdMiddleClickPostsElevenTestStatuses()
        ' Every dialog answers OK. The first two middle clicks start no worker; the third starts
        ' bw_CreateTestData, and 70 + 11 gives 81 statuses.
        UI.Reset(DialogResult.OK)
        Mouse("btnSource_Status_MouseUp", f.btnSource_Status, MouseButtons.Middle)
        Mouse("btnSource_Status_MouseUp", f.btnSource_Status, MouseButtons.Middle)
        Assert.False(f.bw_CreateTestData.IsBusy)
        Run(f.bw_CreateTestData, Sub() Mouse("btnSource_Status_MouseUp", f.btnSource_Status, MouseButtons.Middle))
        Assert.Equal("测试数据创建完毕！", f.lblStatus.Text)
        modAPI.doAPI_VerifyCredentials()
        Assert.Equal(81, modPublic.iCU_Status)
    End Sub
End Class
