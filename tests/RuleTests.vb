''' <summary>
''' Checks helpers of modPublic and modListView directly, with no form or service: control-character
''' stripping, window titles, Base64 and MD5 text, rank ordering, and the tick and column-sort
''' behaviour of the list view types. Each fact compares exact outputs for chosen inputs.
''' </summary>
Public Class RuleTests
    <Fact>
    Public Sub ClearControlCharKeepsCrLfPairsAndDropsLoneControls()
        ' The tab and the lone LF are dropped while the CR LF pair survives, so "a", CRLF, "b",
        ' tab, "c", LF becomes "a", CRLF, "bc".
        Assert.Equal("a" & vbCrLf & "bc", modPublic.doSYS_ClearControlChar("a" & vbCrLf & "b" & vbTab & "c" & vbLf))
        ' A CR with no LF after it counts as a lone control and is removed, and so are code points
        ' 127 and 65535.
        Assert.Equal("xy", modPublic.doSYS_ClearControlChar("x" & vbCr & ChrW(127) & ChrW(65535) & "y"))
    End Sub

    <Fact>
    Public Sub WindowTitleHasTheSubtitleOnlyWhenGiven()
        Assert.Equal("饭盒", modPublic.doSYS_GenerateWndTitle())
        ' Nothing gives the same bare title as leaving the argument out; a subtitle is joined on
        ' with " - ".
        Assert.Equal("饭盒", modPublic.doSYS_GenerateWndTitle(Nothing))
        Assert.Equal("饭盒 - 登录", modPublic.doSYS_GenerateWndTitle("登录"))
    End Sub

    <Fact>
    Public Sub Base64RoundTripsUtf8AndMalformedGivesEmpty()
        Dim s As String = modPublic.doSYS_GetStrInBase64("饭否 a+b")
        Assert.Equal("饭否 a+b", modPublic.doSYS_UnBase64Text(s))
        ' Text that cannot be decoded, and Nothing, both come back as an empty string rather than
        ' an exception.
        Assert.Equal("", modPublic.doSYS_UnBase64Text("not base64!"))
        Assert.Equal("", modPublic.doSYS_UnBase64Text(Nothing))
    End Sub

    <Fact>
    Public Sub Md5IsUppercaseHexOfUtf8()
        ' The digest is 32 uppercase hex digits, and non-ASCII input still gives 32.
        Assert.Equal("900150983CD24FB0D6963F7D28E17F72", modPublic.doSYS_GetStrMD5Hash("abc"))
        Assert.Equal(32, modPublic.doSYS_GetStrMD5Hash("饭否").Length)
    End Sub

    <Fact>
    Public Sub RankValuesSortHighestFirst()
        Dim l As New List(Of modPublic.objRankValue) From {New modPublic.objRankValue("a", 3), New modPublic.objRankValue("b", 5), New modPublic.objRankValue("c", 4)}
        ' Sort goes through objRankValue.CompareTo, which puts larger values first, so 5, 4, 3
        ' gives b, c, a; equal values compare as 0 whatever the name.
        l.Sort()
        Assert.Equal({"b", "c", "a"}, l.Select(Function(r) r.sName).ToArray())
        Assert.Equal(0, l(0).CompareTo(New modPublic.objRankValue("x", 5)))
    End Sub

    <Fact>
    Public Sub ListViewTickHelpersSetTextAndColour()
        Dim lv As New modListView.ListViewNF
        lv.Items.Add("")
        lv.Items.Add("√")
        lv.Items.Add("other")
        ' SelectReverse ticks blank rows and clears ticked ones, a row with other text also ends
        ' blank, and ticked rows take cSelectedItemBackColor.
        lv.SelectReverse()
        Assert.Equal({"√", "", ""}, lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
        Assert.Equal(modListView.ListViewNF.cSelectedItemBackColor, lv.Items(0).BackColor)
        lv.SelectAll()
        Assert.True(lv.Items.Cast(Of ListViewItem).All(Function(i) i.Text = "√"))
        lv.SelectNone()
        Assert.True(lv.Items.Cast(Of ListViewItem).All(Function(i) i.Text = "" AndAlso i.BackColor = Color.White))
    End Sub

    <Fact>
    Public Sub ItemComparerOrdersTheColumnAsIntegersBothWays()
        Dim a As New ListViewItem({"x", "10"}), b As New ListViewItem({"y", "9"})
        ' The column is compared as integers, so "10" ranks above "9" though it would come first
        ' as text; Descending flips the sign and equal numbers give 0.
        Assert.Equal(1, New modListView.ListViewItemComparer(1, SortOrder.Ascending).Compare(a, b))
        Assert.Equal(-1, New modListView.ListViewItemComparer(1, SortOrder.Descending).Compare(a, b))
        Assert.Equal(0, New modListView.ListViewItemComparer(1, SortOrder.Descending).Compare(a, New ListViewItem({"z", "10"})))
    End Sub
End Class
