' Builds a search query from keyword, exact-phrase, exclusion and date-range inputs and runs it on
' a background worker against the public timeline or one user's timeline. Results are listed in a
' runtime-created ListView. bw_DoWork starts a fresh search, and bw_LoadMore fetches the next page
' using the last listed ID as the offset. Both workers read the scope and query fields that the
' search button sets. Rows and status text reach the UI thread through Invoke delegates, and each
' worker's count or error code is turned into a status message when it completes.
Imports System.ComponentModel
Imports prjFanhe2_SP.modPublic
Imports prjFanhe2_SP.modListView
Imports prjFanhe2_SP.modAPI
Imports System.Web

Public Class frmSearch
    ''' <summary>
    ''' Created in doInitializeForm; being WithEvents, its MouseDoubleClick handler attaches once
    ''' the field is assigned.
    ''' </summary>
    Private WithEvents objList As ListViewNF

    ''' <summary>
    ''' Set by the search button and read by both workers, so Load More keeps the scope of the last
    ''' search.
    ''' </summary>
    Private eSearchIn As enumSearchIn = enumSearchIn.All
    Private sSearchInUID As String = String.Empty
    ''' <summary>
    ''' Load More reuses this query, so editing the input boxes after a search does not change the
    ''' pages it fetches.
    ''' </summary>
    Private sLastSearchStr As String = String.Empty

    ''' <summary>
    ''' Delegates let worker-thread code re-enter these methods on the UI thread through Invoke.
    ''' </summary>
    Public Delegate Sub odl_SwitchControlsEnabled()
    Public Delegate Sub odl_InsertListViewData(ByVal lvi As objFFStatus)

#Region "Form Level Operations"

    Private Sub frmSearch_Load(sender As Object, e As EventArgs) Handles Me.Load
        doInitializeForm()
    End Sub

    Private Sub frmSearch_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        doSYS_DrawWndBG(Me, e)
    End Sub

    Private Sub frmSearch_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        frmMain.Show()
        Me.Dispose()
    End Sub
#End Region

#Region "Control Level Operations"
    Private Sub btnDoWork_Click(sender As System.Object, e As EventArgs) Handles btnDoWork.Click
        ' A keyword is required unless a date range alone narrows the search.
        If Not Me.chkDateRange.Checked And String.IsNullOrEmpty(Me.txtKeyword_Include.Text) Then
            MsgBox("至少提供一个关键字，请在「包含关键字」内输入要搜索的内容。", MsgBoxStyle.Information, "提示")
            Exit Sub
        End If

        If Me.optSearchIn_All.Checked Then
            eSearchIn = enumSearchIn.All
        End If

        If Me.optSearchIn_CurrentUser.Checked Then
            eSearchIn = enumSearchIn.CurrentUser
        End If

        ' sSearchInUID is only refreshed for this option; the other scopes never read it.
        If Me.optSearchIn_SpecifiedUID.Checked Then
            eSearchIn = enumSearchIn.SpecifiedUID
            sSearchInUID = Me.txtSearchIn_SpecifiedUID.Text
        End If

        ' Example: Include "cat", Exact "big dog", Exclude "mouse" and no date range gives: cat
        ' "big dog" -mouse. With only a date range, the string starts with a space before since:.
        Dim BuildSearchString As New System.Text.StringBuilder

        BuildSearchString.Append(Me.txtKeyword_Include.Text)

        If Not String.IsNullOrEmpty(Me.txtKeyword_ExactInclude.Text) Then
            BuildSearchString.Append(" """ & Me.txtKeyword_ExactInclude.Text & """")
        End If

        If Not String.IsNullOrEmpty(Me.txtKeyword_Exclude.Text) Then
            BuildSearchString.Append(" -" & Me.txtKeyword_Exclude.Text)
        End If

        If Me.chkDateRange.Checked Then
            BuildSearchString.Append(" since:" & Me.txtDateRange_From.Value.ToString("yyyy-MM-dd") & " until:" & Me.txtDateRange_To.Value.ToString("yyyy-MM-dd"))
        End If

        sLastSearchStr = BuildSearchString.ToString()

        ' The list is emptied first because the worker appends rows to it as they arrive.
        Call doResetListView()
        Me.bw_DoWork.RunWorkerAsync(sLastSearchStr)
    End Sub

    Private Sub btnLoadMore_Click(sender As System.Object, e As System.EventArgs) Handles btnLoadMore.Click
        If Me.objList.Items.Count > 0 Then
            ' Column 0 holds the status ID, so the last row's Text is the offset for the next
            ' page.
            Me.bw_LoadMore.RunWorkerAsync(Me.objList.Items.Item(Me.objList.Items.Count - 1).Text)
        End If
    End Sub

    Private Sub lblAPI_Click(sender As System.Object, e As System.EventArgs) Handles lblAPI.Click
        doSYS_ShowAPIInfo(Me.lblAPI)
    End Sub

    Private Sub optSearchIn_SpecifiedUID_CheckedChanged(sender As System.Object, e As EventArgs) Handles optSearchIn_SpecifiedUID.CheckedChanged
        Me.txtSearchIn_SpecifiedUID.Enabled = Me.optSearchIn_SpecifiedUID.Checked
    End Sub

    Private Sub chkDateRange_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkDateRange.CheckedChanged
        Me.txtDateRange_From.Enabled = Me.chkDateRange.Checked
        Me.txtDateRange_To.Enabled = Me.chkDateRange.Checked
    End Sub

    Private Sub objList_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles objList.MouseDoubleClick
        With Me.objList
            If .SelectedItems.Count = 1 Then
                ' The hit item's hidden ID column is appended to the status URL opened in the
                ' browser.
                Dim objLVHI As ListViewHitTestInfo = .HitTest(e.Location)

                Process.Start("http://fanfou.com/statuses/" & objLVHI.Item.Text)
            End If
        End With
    End Sub

#End Region

#Region "Sub Level Operations"
    Private Sub doInitializeForm()
        With Me
            .MaximizeBox = False
            .Icon = My.Resources.ico32
            .Text = doSYS_GenerateWndTitle("消息搜索")

            ' Setting the opposite value first forces a real change, so the CheckedChanged
            ' handlers run and disable the UID box and the date pickers to match the final
            ' options.
            .optSearchIn_SpecifiedUID.Checked = True    'This Move is For Raise the CheckedChanged Event
            .optSearchIn_All.Checked = True
            .chkDateRange.Checked = True                'This Move is For Raise the CheckedChanged Event
            .chkDateRange.Checked = False
        End With

        Dim objNewList As New ListViewNF
        With objNewList
            .MultiSelect = False

            ' The list takes the placeholder label's position and size, and the label is then
            ' hidden.
            .Location = Me.lblListViewPos.Location
            .Size = Me.lblListViewPos.Size
        End With
        Me.objList = objNewList
        Me.Controls.Add(Me.objList)
        Me.objList.TabIndex = 18
        Me.lblListViewPos.Visible = False

        'Initialize ListView
        Call doResetListView()

        Call doSYS_MakeAllControls_Transparent(Me)

        With Me.lblStatusBarSpringer
            .Spring = True
            .Text = ""
        End With

        Me.lblAPI.Text = doSYS_GenerateAPIInfo()

        With Me.objStatusBar
            .ResetBackColor()
            .SizingGrip = False
        End With

        Call doUpdateStatus("就绪")
    End Sub

    ''' <summary>
    ''' Clear also removes the columns, so they are added again on every reset. The zero-width ID
    ''' column stays hidden but keeps the ID in each item's Text.
    ''' </summary>
    Private Sub doResetListView()
        With Me.objList
            .Clear()
            With .Columns
                .Add("ID", 0)
                .Add("发送者", 120, HorizontalAlignment.Right)
                .Add("消息内容", 300)
                .Add("时间", 150)
            End With
        End With
    End Sub

    Private Sub doUpdateStatus(ByVal s As String)
        doSYS_SetStatusText(Me, Me.lblStatus, s)
    End Sub

    ''' <summary>
    ''' Enabled is inverted rather than set, so calls must come in pairs: one when a worker starts
    ''' and one when it completes. The list is skipped so it stays usable.
    ''' </summary>
    Private Sub doSwitchControlsEnabled()
        If Me.InvokeRequired Then
            Dim odl As New odl_SwitchControlsEnabled(AddressOf doSwitchControlsEnabled)
            Me.Invoke(odl)
        Else
            For Each objCtl As Control In Me.Controls
                If (TypeOf objCtl Is ListViewNF) Then
                Else
                    objCtl.Enabled = Not objCtl.Enabled
                End If
            Next
        End If
    End Sub

    Private Sub doInsertListViewData(ByVal o As objFFStatus)
        ' On a worker thread, Invoke runs this same method synchronously on the UI thread, where
        ' the Else branch adds the row.
        If Me.objList.InvokeRequired Then
            Dim odl As New odl_InsertListViewData(AddressOf doInsertListViewData)
            Me.Invoke(odl, o)
        Else
            Dim objLVI As New ListViewItem
            With objLVI
                .Text = o.sID
                .SubItems.Add(o.sSND_USN)
                ' Content is HTML-decoded, and <strong> tags are stripped before display.
                .SubItems.Add(Web.HttpUtility.HtmlDecode(o.sContent).Replace("<strong>", "").Replace("</strong>", ""))
                .SubItems.Add(o.dCreatedAt.ToString)
            End With
            Me.objList.Items.Add(objLVI)
            ' Scrolls so the newest appended row is visible.
            Me.objList.EnsureVisible(Me.objList.Items.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. An empty offset requests the first page; CurrentUser searches
    ''' sCU_UID, and SpecifiedUID searches the typed UID.
    ''' </summary>
    Private Sub bw_DoWork_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles bw_DoWork.DoWork
        Dim sSearchString As String = CStr(e.Argument)

        Call doSwitchControlsEnabled()
        Call doUpdateStatus("正在加载，请稍候...")

        Dim o As Object = New Object

        Select Case eSearchIn
            Case enumSearchIn.All
                o = doAPI_SearchPublicTimeLine(sSearchString, "")
            Case enumSearchIn.CurrentUser
                o = doAPI_SearchUserTimeLine(sCU_UID, sSearchString, "")
            Case enumSearchIn.SpecifiedUID
                o = doAPI_SearchUserTimeLine(sSearchInUID, sSearchString, "")
        End Select

        ' Rows are already inserted during this call, and the count or error code becomes e.Result
        ' for the completion handler.
        e.Result = doProcessBackgroundWorkerReturn(o)
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork, then re-enables the controls that DoWork disabled.
    ''' </summary>
    Private Sub bw_DoWork_RunWorkerCompleted(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw_DoWork.RunWorkerCompleted
        Dim iReturnCode As Integer = CInt(e.Result)
        Call doProcessBackgroundWorkerResult(iReturnCode)
        Call doSwitchControlsEnabled()
    End Sub

    ''' <summary>
    ''' Same as bw_DoWork_DoWork, but it reuses sLastSearchStr and passes the last listed ID so the
    ''' API returns the following page.
    ''' </summary>
    Private Sub bw_LoadMore_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles bw_LoadMore.DoWork
        Dim sOffsetID As String = CStr(e.Argument)

        Call doSwitchControlsEnabled()
        Call doUpdateStatus("正在加载，请稍候...")

        Dim o As Object = New Object

        Select Case eSearchIn
            Case enumSearchIn.All
                o = doAPI_SearchPublicTimeLine(sLastSearchStr, sOffsetID)
            Case enumSearchIn.CurrentUser
                o = doAPI_SearchUserTimeLine(sCU_UID, sLastSearchStr, sOffsetID)
            Case enumSearchIn.SpecifiedUID
                o = doAPI_SearchUserTimeLine(sSearchInUID, sLastSearchStr, sOffsetID)
        End Select

        e.Result = doProcessBackgroundWorkerReturn(o)
    End Sub

    Private Sub bw_LoadMore_RunWorkerCompleted(sender As System.Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw_LoadMore.RunWorkerCompleted
        Dim iReturnCode As Integer = CInt(e.Result)
        Call doProcessBackgroundWorkerResult(iReturnCode)
        Call doSwitchControlsEnabled()
    End Sub

    ''' <summary>
    ''' An objData result carries an ArrayList of objFFStatus; each item is inserted and the count
    ''' is returned, e.g. 20 statuses give 20. Any other result is treated as objReturn, where
    ''' DataOK means an empty result and becomes 0, and other codes pass through.
    ''' </summary>
    Private Function doProcessBackgroundWorkerReturn(ByVal o As Object) As Integer
        If TypeOf o Is objData Then
            Dim objD As objData = CType(o, objData)
            Dim objDL As ArrayList = CType(objD.oData, ArrayList)
            For Each objF As Object In objDL
                Dim objFF As objFFStatus = CType(objF, objFFStatus)

                Call Me.doInsertListViewData(objFF)
            Next

            Return objDL.Count
        Else
            Dim objR As objReturn = CType(o, objReturn)

            If objR.iCode = enumReturnCode.DataOK Then 'No Data
                Return 0
            Else
                Return objR.iCode
            End If
        End If
    End Function

    ''' <summary>
    ''' Select Case takes the first match, so 0, the API-limit code and -6 are handled before the
    ''' generic branches. Any other positive value is a row count; any other negative value is an
    ''' error.
    ''' </summary>
    Private Sub doProcessBackgroundWorkerResult(ByVal iResultCode As Integer)
        Select Case iResultCode
            Case 0
                Call doUpdateStatus("已无有更多数据可以加载。")
            Case enumReturnCode.APILimitReached 'API Failed
                ' A remaining quota of zero means the limit was truly used up, so the reset time
                ' is shown; otherwise the quota lookup itself failed.
                If iOA_APIRem = 0 Then
                    Call doUpdateStatus("API已耗尽，操作中止，请在" & dOA_APIReset.ToString & "之后再尝试操作。")
                Else
                    Call doUpdateStatus("查询API余额失败，请稍后再试。")
                End If
            Case -6
                Call doUpdateStatus("对方设置了隐私保护而你没有关注对方，无法进行搜索。")
            Case Else
                If iResultCode > 0 Then
                    Call doUpdateStatus("操作完成，本次共搜索到数据 " & iResultCode & " 条。双击某条数据可在浏览器中打开查看。")
                Else
                    Call doUpdateStatus("获取数据时出现错误，操作中止。")
                End If
        End Select
    End Sub

#End Region
End Class
