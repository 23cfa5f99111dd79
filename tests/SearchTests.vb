Imports System.Reflection

Public Class SearchTests
    Inherits FormTests(Of frmSearch)

    ''' <summary>
    ''' Shadows the base helper so a test can read a column of the form's result list by its index
    ''' alone.
    ''' </summary>
    Private Overloads Function Column(i As Integer) As String()
        Return Column(List("objList"), i)
    End Function

    ''' <summary>
    ''' Picks one scope, fills the three keyword fields and runs a search, then waits until the
    ''' worker has stopped and the button is enabled again, so the asserts see the finished list and
    ''' status line.
    ''' </summary>
    Private Sub Search(opt As RadioButton, sInclude As String, Optional sExact As String = "", Optional sExclude As String = "")
        opt.Checked = True
        f.txtKeyword_Include.Text = sInclude
        f.txtKeyword_ExactInclude.Text = sExact
        f.txtKeyword_Exclude.Text = sExclude
        f.btnDoWork.PerformClick()
        UI.Pump(Function() Not f.bw_DoWork.IsBusy AndAlso f.btnDoWork.Enabled)
    End Sub

    <Fact>
    Public Sub SearchesEachScopeWithTheFormsQuery()
        Search(f.optSearchIn_All, "天气", "说说天气", "第8条")
        ' The form joins the fields into one query: the include words as typed, the exact phrase
        ' in double quotes, and the excluded word behind a minus.
        Assert.Equal("天气 ""说说天气"" -第8条", GetType(frmSearch).GetField("sLastSearchStr", flags).GetValue(f))
        Assert.Equal(6, List("objList").Items.Count)
        Assert.Equal("第64条消息：今天说说天气", Column(2)(0))
        Assert.All(Column(1), Sub(s) Assert.Equal("测试员", s))
        Assert.Equal("操作完成，本次共搜索到数据 6 条。双击某条数据可在浏览器中打开查看。", f.lblStatus.Text)

        Search(f.optSearchIn_All, "咖啡")
        Assert.Equal({"格蕾丝", "测试员", "爱丽丝", "鲍勃"}, Column(1).Distinct().OrderBy(Function(s) s).ToArray())
        Search(f.optSearchIn_CurrentUser, "咖啡")
        Assert.All(Column(1), Sub(s) Assert.Equal("测试员", s))
        ' The same keyword limited to the signed-in user gives 9 rows.
        Assert.Equal(9, List("objList").Items.Count)
        f.txtSearchIn_SpecifiedUID.Text = "alice"
        Search(f.optSearchIn_SpecifiedUID, "咖啡")
        Assert.Equal({"今天天气不错，去喝咖啡"}, Column(2))
        f.txtSearchIn_SpecifiedUID.Text = "grace"
        Search(f.optSearchIn_SpecifiedUID, "咖啡")
        Assert.Equal({"小锁用户格蕾丝的咖啡"}, Column(2))
        f.txtSearchIn_SpecifiedUID.Text = "frank"
        Search(f.optSearchIn_SpecifiedUID, "天气")
        ' A protected account the user does not follow ends on the privacy message with an empty
        ' list.
        Assert.Equal("对方设置了隐私保护而你没有关注对方，无法进行搜索。", f.lblStatus.Text)
        Assert.Empty(Column(2))
    End Sub

    <Fact>
    Public Sub DateRangeAloneAndLoadMore()
        f.chkDateRange.Checked = True
        f.txtDateRange_From.Value = New Date(2025, 1, 1)
        f.txtDateRange_To.Value = New Date(2025, 2, 28)
        Search(f.optSearchIn_All, "")
        ' With no keywords the query is only the date clause, led by a space where the keywords
        ' would stand.
        Assert.Equal(" since:2025-01-01 until:2025-02-28", GetType(frmSearch).GetField("sLastSearchStr", flags).GetValue(f))
        ' The first page holds 60 rows, and Load More appends the rest.
        Assert.Equal(60, List("objList").Items.Count)
        f.btnLoadMore.PerformClick()
        UI.Pump(Function() Not f.bw_LoadMore.IsBusy AndAlso f.btnDoWork.Enabled)
        ' Everything visible: 70 of the user's, 5 each of two people followed, 3 of a protected one followed.
        Assert.Equal(83, List("objList").Items.Count)
        ' As many distinct first-column values as rows shows that loading more adds no row twice.
        Assert.Equal(83, Column(0).Distinct().Count())
        f.btnLoadMore.PerformClick()
        UI.Pump(Function() Not f.bw_LoadMore.IsBusy AndAlso f.btnDoWork.Enabled)
        Assert.Equal("已无有更多数据可以加载。", f.lblStatus.Text)

        ' A double-click hands the status page to Process.Start, which finds no browser here.
        Dim lv As ListViewNF = List("objList")
        Dim lvi As ListViewItem = lv.Items(82)
        lvi.Selected = True
        ' The last row is selected and the click lands two pixels inside its third column;
        ' reflection wraps whatever the handler throws in a TargetInvocationException.
        Dim ex = Assert.Throws(Of TargetInvocationException)(Sub() Raise("objList_MouseDoubleClick", lv, New MouseEventArgs(MouseButtons.Left, 2, lvi.SubItems(2).Bounds.X + 2, lvi.SubItems(2).Bounds.Y + 2, 0)))
        Assert.IsType(Of ComponentModel.Win32Exception)(ex.InnerException)

        ' The range is in the days the list shows (UTC+8): 21:20 UTC on the 1st is the 2nd, 23:54 UTC
        ' on the 2nd is the 3rd.
        f.txtDateRange_From.Value = New Date(2025, 1, 2)
        f.txtDateRange_To.Value = New Date(2025, 1, 2)
        f.txtSearchIn_SpecifiedUID.Text = "alice"
        Search(f.optSearchIn_SpecifiedUID, "")
        Assert.Equal({"饭盒真好用", "今天天气不错，去喝咖啡"}, Column(2))
    End Sub

    <Fact>
    Public Sub NoKeywordNoDateRangeSendsNothing()
        ' Refreshing the quota before and after shows that an empty query sends no request, since
        ' the remaining count is unchanged.
        modAPI.doAPI_UpdateAPIHit()
        Dim iRem As Integer = modPublic.iOA_APIRem
        Search(f.optSearchIn_All, "")
        Assert.StartsWith("至少提供一个关键字", UI.LastMessage())
        ' The worker never starts, and the form refuses with a message box instead.
        Assert.False(f.bw_DoWork.IsBusy)
        modAPI.doAPI_UpdateAPIHit()
        Assert.Equal(iRem, modPublic.iOA_APIRem)
    End Sub

    <Fact>
    Public Sub ResultCodesMapToTheStatusLine()
        ' Calls the form's private result handler with one code and returns the status line it
        ' leaves.
        Dim Status = Function(i As Integer) As String
                         Raise("doProcessBackgroundWorkerResult", i)
                         Return f.lblStatus.Text
                     End Function
        ' Code -3 reads two ways by iOA_APIRem: with none left the quota has run out, otherwise
        ' the quota query itself failed.
        modPublic.iOA_APIRem = 0
        Assert.StartsWith("API已耗尽，操作中止，请在", Status(-3))
        modPublic.iOA_APIRem = 5
        Assert.Equal("查询API余额失败，请稍后再试。", Status(-3))
        Assert.Equal("已无有更多数据可以加载。", Status(0))
        Assert.Equal("对方设置了隐私保护而你没有关注对方，无法进行搜索。", Status(-6))
        ' A positive code is the number of rows found.
        Assert.StartsWith("操作完成，本次共搜索到数据 3 条。", Status(3))
        Assert.Equal("获取数据时出现错误，操作中止。", Status(-1))
    End Sub
End Class
