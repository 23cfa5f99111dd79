''' <summary>
''' Loads one page at a time of the current account's statuses, favorites, or private-message inbox
''' or outbox into an upper list, narrows those rows with local filters, and queues favorite,
''' delete, repost or clear-all operations in a lower list. A background worker then sends the
''' queued operations to the remote API. Loading and executing run on BackgroundWorker components,
''' and their DoWork handlers reach the UI only through Invoke-based helpers. Each worker toggles
''' every non-list control off at start and back on at completion. The shared field eLastDataType is
''' set by each load and decides the column layout, which filters apply and how queued operations
''' are built. Each queued row carries its target, ID and operation code in hidden columns, and its
''' last column holds the result text that marks it done, failed or pending.
''' </summary>
Public Class frmDataMan

#Region "FORM VARIABLES"
    '//  Importing Data Table
    Private WithEvents objList_Data As ListViewNF
    '//  Operation Table
    Private WithEvents objList_OP As ListViewNF

    ''' <summary>
    ''' True while a worker is running. FormClosing refuses to close the window while it is set.
    ''' Each worker sets it at start and clears it on completion.
    ''' </summary>
    Private bIsWorking As Boolean = False

    ''' <summary>
    ''' Snapshot of the data rows taken just before a filter is applied, so Undo can put the
    ''' pre-filter rows back. It is replaced on every Apply and emptied at the start of every load,
    ''' which allows only one step of undo.
    ''' </summary>
    Private lstDataListOriginal As ArrayList

    ''' <summary>
    ''' Holds e.Result of the last load: a positive row count, 0 when nothing more was returned, or
    ''' the return code of a failed load call.
    ''' </summary>
    Private iLastDataLoadedCount As Integer = -1
    ''' <summary>
    ''' Page number sent with the next load. The four source buttons reset it to 1, and the continue
    ''' button increments it before loading.
    ''' </summary>
    Private iLastDataPage As Integer = 1
    ''' <summary>
    ''' Source of the rows now shown, set inside the load worker. It is NotSpecified until the first
    ''' load, and until then the continue-load button and every operation builder do nothing.
    ''' </summary>
    Private eLastDataType As enumDataManSourceType = enumDataManSourceType.NotSpecified

    ''' <summary>
    ''' Counts middle-button releases on the status button. Every third one offers to create test
    ''' data, and then the count restarts from zero.
    ''' </summary>
    Private iDebugBtnClicked As Integer

#End Region

#Region "FORM BASIC EVENTS"
    ''' <summary>
    ''' All setup, including creating both list views, is done at run time by doInitializeForm.
    ''' </summary>
    Private Sub frmDataMan_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        doInitializeForm()
    End Sub

    Private Sub frmDataMan_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        doSYS_DrawWndBG(Me, e)
    End Sub

    ''' <summary>
    ''' While a worker runs, closing is cancelled with a message, because the workers still update
    ''' this form's controls through Invoke. Otherwise the main window is shown again and this
    ''' instance is disposed rather than hidden.
    ''' </summary>
    Private Sub frmDataMan_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If bIsWorking Then
            MsgBox("正在进行操作，请等待操作完成后再关闭本窗口！", MsgBoxStyle.Exclamation, "提示")
            e.Cancel = True
            Exit Sub
        End If

        frmMain.Show()

        Me.Dispose()
    End Sub

    Private Sub lblAPI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAPI.Click
        doSYS_ShowAPIInfo(lblAPI)
    End Sub

#End Region

#Region "ASSOCIATED CONTROLS"

    Private Sub txtSource_DataPerPage_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSource_DataPerPage.ValueChanged
        ' Snaps the page size down to a multiple of 10: typing 57 gives Int(5.7) * 10 = 50.
        ' Setting Value raises ValueChanged once more, but that pass finds 50 unchanged, and
        ' NumericUpDown raises no further event for an unchanged value.
        txtSource_DataPerPage.Value = Int(txtSource_DataPerPage.Value / 10) * 10
    End Sub

    Private Sub chkFilter_Content_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilter_Content.CheckedChanged
        ' Each filter checkbox enables only its own input box. doInitializeForm triggers these
        ' handlers once so every box starts disabled.
        txtFilter_Content.Enabled = chkFilter_Content.Checked
    End Sub

    Private Sub chkFilter_Sender_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilter_Sender.CheckedChanged
        txtFilter_Sender.Enabled = chkFilter_Sender.Checked
    End Sub

    Private Sub chkFilter_Source_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilter_Source.CheckedChanged
        txtFilter_Source.Enabled = chkFilter_Source.Checked
    End Sub

    Private Sub chkFilter_DateRange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFilter_DateRange.CheckedChanged
        txtFilter_DateFrom.Enabled = chkFilter_DateRange.Checked
        txtFilter_DateTo.Enabled = chkFilter_DateRange.Checked
    End Sub

    ''' <summary>
    ''' A left release starts a fresh load from page 1. The list is reset to the status column
    ''' layout before the worker starts, so inserted rows match their columns.
    ''' </summary>
    Private Sub btnSource_Status_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnSource_Status.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            iLastDataPage = 1

            doResetListView_Data(enumDataManSourceType.Status)
            bw_LoadData.RunWorkerAsync(enumDataManSourceType.Status)
        End If
        ' Middle releases count toward a hidden test-data prompt. The count persists across left
        ' clicks and is cleared after the third release, whatever the answer.
        If e.Button = Windows.Forms.MouseButtons.Middle Then
            iDebugBtnClicked += 1
            If iDebugBtnClicked = 3 Then
                Dim r As MsgBoxResult = MsgBox("要建立测试用消息数据吗？", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "提示")
                If r = MsgBoxResult.Ok Then
                    bw_CreateTestData.RunWorkerAsync(enumDataManSourceType.Status)
                End If
                iDebugBtnClicked = 0
            End If
        End If

    End Sub

    Private Sub btnSource_Fav_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSource_Fav.Click
        iLastDataPage = 1

        doResetListView_Data(enumDataManSourceType.Fav)
        bw_LoadData.RunWorkerAsync(enumDataManSourceType.Fav)
    End Sub

    ''' <summary>
    ''' Unlike the status button, this handler checks no mouse button, so a release of any button
    ''' loads the inbox.
    ''' </summary>
    Private Sub btnSource_PMInbox_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnSource_PMInbox.MouseUp
        iLastDataPage = 1

        doResetListView_Data(enumDataManSourceType.PMInbox)
        bw_LoadData.RunWorkerAsync(enumDataManSourceType.PMInbox)
    End Sub

    Private Sub btnSource_PMOutbox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSource_PMOutbox.Click
        iLastDataPage = 1

        doResetListView_Data(enumDataManSourceType.PMOutbox)
        bw_LoadData.RunWorkerAsync(enumDataManSourceType.PMOutbox)
    End Sub

    ''' <summary>
    ''' Loads the next page of the same source and appends it to the rows already shown, since the
    ''' list is not reset here.
    ''' </summary>
    Private Sub btnSource_ContinueLoadData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSource_ContinueLoadData.Click
        If eLastDataType = enumDataManSourceType.NotSpecified Then
            '//  不特定数据时不进行操作
            Exit Sub
        End If

        iLastDataPage += 1
        bw_LoadData.RunWorkerAsync(eLastDataType)
    End Sub

    Private Sub btnDataOP_SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDataOP_SelectAll.Click
        objList_Data.SelectAll()
    End Sub

    Private Sub btnDataOP_SelectReverse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDataOP_SelectReverse.Click
        objList_Data.SelectReverse()
    End Sub

    Private Sub btnDataOP_SelectNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDataOP_SelectNone.Click
        objList_Data.SelectNone()
    End Sub

    Private Sub btnOP_SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOP_SelectAll.Click
        objList_OP.SelectAll()
    End Sub

    Private Sub btnOP_SelectReverse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOP_SelectReverse.Click
        objList_OP.SelectReverse()
    End Sub

    Private Sub btnOP_SelectNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOP_SelectNone.Click
        objList_OP.SelectNone()
    End Sub

    ''' <summary>
    ''' Header clicks on either list go to the same check-all toggle.
    ''' </summary>
    Private Sub objList_Data_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles objList_Data.ColumnClick
        doCheckOrUncheckAllLVI(objList_Data, e)
    End Sub

    Private Sub objList_OP_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles objList_OP.ColumnClick
        doCheckOrUncheckAllLVI(objList_OP, e)
    End Sub

    ''' <summary>
    ''' A click on the first, check-mark column header toggles all rows. If any row is unchecked,
    ''' every row is checked and the method returns at once; only when all rows are already checked
    ''' are they all cleared. For example, with three rows of which one is unchecked, one click
    ''' checks all three and a second click clears all three. A row counts as checked when its Text
    ''' is non-empty, the same rule every operation builder uses.
    ''' </summary>
    Private Sub doCheckOrUncheckAllLVI(ByVal o As ListViewNF, ByVal e As ColumnClickEventArgs)
        With o
            If .Columns(e.Column).Index = 0 And .Items.Count > 0 Then
                For Each lvi As ListViewItem In .Items
                    If String.IsNullOrEmpty(lvi.Text) Then
                        For Each lvi_2 As ListViewItem In .Items
                            lvi_2.Text = "√"
                            lvi_2.BackColor = ListViewNF.cSelectedItemBackColor
                        Next
                        '//  由于顶端标题可能会改变，必须即时取消
                        Exit Sub
                    End If
                Next
                For Each lvi As ListViewItem In .Items
                    lvi.Text = String.Empty
                    lvi.BackColor = Color.Empty
                Next
            End If
        End With
    End Sub

#End Region

#Region "PROC RELATED CONTROLS"
    Private Sub objList_Data_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles objList_Data.MouseUp
        doListViewMouseUp(objList_Data, e)
    End Sub

    Private Sub objList_OP_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles objList_OP.MouseUp
        doListViewMouseUp(objList_OP, e)
    End Sub

    ''' <summary>
    ''' Acts on a left release when exactly one row is selected. A hit on column 0 toggles that
    ''' row's check mark and highlight. A hit on any other column copies that cell's text to the
    ''' clipboard and reports it in the status bar. Clipboard errors are swallowed, so a busy
    ''' clipboard only means nothing is copied.
    ''' </summary>
    Private Sub doListViewMouseUp(ByVal lv As ListViewNF, ByVal e As System.Windows.Forms.MouseEventArgs)

        If e.Button = Windows.Forms.MouseButtons.Left Then
            With lv
                If .SelectedItems.Count = 1 Then '/ ensure only one item is selected
                    Dim lvh As ListViewHitTestInfo = .HitTest(e.Location)
                    If lvh.Item.SubItems.IndexOf(lvh.SubItem) = 0 Then
                        If String.IsNullOrEmpty(lvh.Item.Text) Then
                            .SelectedItems(0).Text = "√"
                            .SelectedItems(0).BackColor = ListViewNF.cSelectedItemBackColor
                        Else
                            .SelectedItems(0).Text = String.Empty
                            .SelectedItems(0).BackColor = Color.White
                        End If
                    Else
                        Try
                            Clipboard.Clear()
                            Clipboard.SetText(lvh.SubItem.Text)
                            doUpdateStatus("下列内容已复制到剪贴板：" & lvh.SubItem.Text)
                        Catch
                        End Try
                    End If
                End If
            End With
        End If

        ' Only the data list has a context menu, and its entries act on the single selected row
        ' rather than on checked rows.
        If lv Is objList_Data And e.Button = Windows.Forms.MouseButtons.Right Then
            mnuDataOP.Show(Cursor.Position)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Shows a detail box for the double-clicked row, choosing field indexes by the TYPE value in
    ''' hidden column 1. doInsertListView_Data writes that value as STATUS, FAV, PMINBOX or
    ''' PMOUTBOX. Status and favorite rows keep nickname, content, source and time in columns 6 to
    ''' 9; message rows keep name, content and time in columns 5 to 7.
    ''' </summary>
    Private Sub objList_Data_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles objList_Data.MouseDoubleClick
        With objList_Data
            If .SelectedItems.Count = 1 Then

                Dim lvh As ListViewHitTestInfo = .HitTest(e.Location)
                Dim lvi As ListViewItem = lvh.Item

                Dim sLVIType As String = lvi.SubItems(1).Text
                Dim sbDispMsg As New System.Text.StringBuilder
                sbDispMsg.Clear()

                Select Case sLVIType
                    Case "STATUS", "FAV"
                        sbDispMsg.AppendLine("消息ID：" & lvi.SubItems(2).Text)
                        sbDispMsg.AppendLine("发送者名称：" & lvi.SubItems(6).Text)
                        sbDispMsg.AppendLine("消息内容：" & lvi.SubItems(7).Text)
                        sbDispMsg.AppendLine("发送来源：" & lvi.SubItems(8).Text)
                        sbDispMsg.AppendLine("发送时间：" & lvi.SubItems(9).Text)
                    Case "PMINBOX", "PMOUTBOX"
                        sbDispMsg.AppendLine("私信ID：" & lvi.SubItems(2).Text)
                        ' For inbox rows column 5 holds the sender and for outbox rows the
                        ' recipient, matching the header set by doResetListView_Data.
                        sbDispMsg.AppendLine(IIf(sLVIType = "PMINBOX", "发件人", "收件人") & "名称：" & lvi.SubItems(5).Text)
                        sbDispMsg.AppendLine("私信内容：" & lvi.SubItems(6).Text)
                        sbDispMsg.AppendLine("发送时间：" & lvi.SubItems(7).Text)
                End Select

                MsgBox(sbDispMsg.ToString, MsgBoxStyle.Information, "详细信息")

            End If
        End With
    End Sub

    ''' <summary>
    ''' Operation rows use a fixed layout. Columns 1 to 3 hold the hidden target, ID and operation
    ''' code; columns 4 to 7 hold the type label, content, action label and result. An empty result
    ''' is shown as not yet executed.
    ''' </summary>
    Private Sub objList_OP_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles objList_OP.MouseDoubleClick
        With objList_OP
            If .SelectedItems.Count = 1 Then

                Dim lvh As ListViewHitTestInfo = .HitTest(e.Location)
                Dim lvi As ListViewItem = lvh.Item

                Dim sbDispMsg As New System.Text.StringBuilder
                sbDispMsg.Clear()

                sbDispMsg.AppendLine("数据类型：" & lvi.SubItems(4).Text)
                sbDispMsg.AppendLine("数据内容：" & lvi.SubItems(5).Text)
                sbDispMsg.AppendLine("操作：" & lvi.SubItems(6).Text)
                sbDispMsg.AppendLine("执行结果：" & IIf(String.IsNullOrEmpty(lvi.SubItems(7).Text), "尚未执行", lvi.SubItems(7).Text))

                MsgBox(sbDispMsg.ToString, MsgBoxStyle.Information, "详细信息")

            End If
        End With
    End Sub

#End Region

#Region "FILTER RELATED CONTROLS"
    ''' <summary>
    ''' Applies the filters to the rows now shown. All rows are first copied into
    ''' lstDataListOriginal for Undo, the passing rows are collected, the list is reset to the same
    ''' layout, and the passing ListViewItem objects are added back. The reset removes the items,
    ''' which detaches them so the same objects can be re-added. On an empty list nothing happens
    ''' and the previous snapshot stays.
    ''' </summary>
    Private Sub btnFilter_Apply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFilter_Apply.Click
        Dim lviLast As ListViewItem

        If objList_Data.Items.Count > 0 Then

            lstDataListOriginal.Clear()
            For Each lvi As ListViewItem In objList_Data.Items
                lstDataListOriginal.Add(lvi)
            Next

            Dim lstData As New ArrayList

            ' Status and favorite rows share one column layout and message rows use another, so
            ' the layout flag passed to doFilterLVI follows eLastDataType.
            If eLastDataType = enumDataManSourceType.Status Or eLastDataType = enumDataManSourceType.Fav Then
                For Each lvi As ListViewItem In objList_Data.Items
                    If doFilterLVI(lvi, True) Then lstData.Add(lvi)
                Next
            Else
                For Each lvi As ListViewItem In objList_Data.Items
                    If doFilterLVI(lvi, False) Then lstData.Add(lvi)
                Next
            End If

            doResetListView_Data(eLastDataType)

            For Each lviLast In lstData
                objList_Data.Items.Add(lviLast)
            Next

            doUpdateStatus("共找到符合所有条件的记录 " & objList_Data.Items.Count & " 条。")
        End If
    End Sub

    ''' <summary>
    ''' Returns True only if the row passes all seven filters; an unchecked filter always passes.
    ''' Content and sender read columns 7 and 6 for status rows, but 6 and 5 for message rows. The
    ''' source, repost and favorited filters are skipped for message rows, whose layout has no such
    ''' columns there. Text tests use String.Contains, which is case-sensitive and passes on an
    ''' empty filter text. For example, a status row with content "hello world", checked against
    ''' only the content filter with text "world", returns True.
    ''' </summary>
    Private Function doFilterLVI(ByVal lvi As ListViewItem, ByVal bTrueForStatusFalseForPM As Boolean) As Boolean
        Dim bPass1 As Boolean '本过滤器是否通过：内容
        Dim bPass2 As Boolean '本过滤器是否通过：发送者
        Dim bPass3 As Boolean '本过滤器是否通过：来源
        Dim bPass4 As Boolean '本过滤器是否通过：是否回复
        Dim bPass5 As Boolean '本过滤器是否通过：是否转发
        Dim bPass6 As Boolean '本过滤器是否通过：是否收藏
        Dim bPass7 As Boolean '本过滤器是否通过：日期范围
        '//    内容
        If chkFilter_Content.Checked Then
            Dim sChkContent As String
            If bTrueForStatusFalseForPM Then
                sChkContent = lvi.SubItems(7).Text
            Else
                sChkContent = lvi.SubItems(6).Text
            End If
            If sChkContent.Contains(txtFilter_Content.Text) Then
                bPass1 = True
            Else
                bPass1 = False
            End If
        Else
            bPass1 = True
        End If
        '//    发送者
        If chkFilter_Sender.Checked Then
            Dim sChkSender As String
            If bTrueForStatusFalseForPM Then
                sChkSender = lvi.SubItems(6).Text
            Else
                sChkSender = lvi.SubItems(5).Text
            End If
            If sChkSender.Contains(txtFilter_Sender.Text) Then
                bPass2 = True
            Else
                bPass2 = False
            End If
        Else
            bPass2 = True
        End If
        '//    来源
        If chkFilter_Source.Checked And bTrueForStatusFalseForPM Then
            If lvi.SubItems(8).Text.Contains(txtFilter_Source.Text) Then
                bPass3 = True
            Else
                bPass3 = False
            End If
        Else
            bPass3 = True
        End If
        '//    回复
        If chkFilter_IRT.Checked Then
            If Not String.IsNullOrEmpty(lvi.SubItems(3).Text) Then
                bPass4 = True
            Else
                bPass4 = False
            End If
        Else
            bPass4 = True
        End If
        '//    转发
        If chkFilter_Repost.Checked And bTrueForStatusFalseForPM Then
            If Not String.IsNullOrEmpty(lvi.SubItems(4).Text) Then
                bPass5 = True
            Else
                bPass5 = False
            End If
        Else
            bPass5 = True
        End If
        '//    收藏
        If chkFilter_Faved.Checked And bTrueForStatusFalseForPM Then
            ' Column 5 holds "TRUE" or "FALSE" as written by doInsertListView_Data, which CBool
            ' converts directly.
            If CBool(lvi.SubItems(5).Text) Then
                bPass6 = True
            Else
                bPass6 = False
            End If
        Else
            bPass6 = True
        End If
        '//    日期范围
        If chkFilter_DateRange.Checked Then
            Dim dCtrlDate As Date 'LV 中消息的时间
            If bTrueForStatusFalseForPM Then
                dCtrlDate = Date.Parse(lvi.SubItems(9).Text)
            Else
                dCtrlDate = Date.Parse(lvi.SubItems(7).Text)
            End If
            If dCtrlDate >= txtFilter_DateFrom.Value And dCtrlDate <= txtFilter_DateTo.Value Then
                bPass7 = True
            Else
                bPass7 = False
            End If
        Else
            bPass7 = True
        End If

        Return bPass1 And bPass2 And bPass3 And bPass4 And bPass5 And bPass6 And bPass7

    End Function

    ''' <summary>
    ''' Restores the rows captured by the last Apply. After a second Apply the snapshot holds the
    ''' first filtered result, so only one step back is possible. With an empty snapshot nothing
    ''' changes.
    ''' </summary>
    Private Sub btnFilter_Undo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFilter_Undo.Click
        If lstDataListOriginal.Count > 0 Then
            doResetListView_Data(eLastDataType)
            For Each lvi As ListViewItem In lstDataListOriginal
                objList_Data.Items.Add(lvi)
            Next
        End If
    End Sub

#End Region

#Region "LISTVIEW OPERATION RELATED CONTROLS"

    ''' <summary>
    ''' Queues a favorite or unfavorite operation for each checked row. Message rows are never
    ''' favorited, and nothing runs before a first load.
    ''' </summary>
    Private Sub btnDataOP_Fav_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDataOP_Fav.Click
        If eLastDataType = enumDataManSourceType.PMInbox Or eLastDataType = enumDataManSourceType.PMOutbox Or eLastDataType = enumDataManSourceType.NotSpecified Then
            '//      不对私信进行操作，具体数据类型不明时也不进行操作
            Exit Sub
        End If

        If objList_Data.Items.Count > 0 Then
            For Each lvi As ListViewItem In objList_Data.Items
                If Not String.IsNullOrEmpty(lvi.Text) Then
                    doMakeOPItem_Fav(lvi)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' The menu version acts on the single selected row, with the same source check as the button.
    ''' </summary>
    Private Sub mnuDataOP_Fav_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDataOP_Fav.Click
        If eLastDataType = enumDataManSourceType.PMInbox Or eLastDataType = enumDataManSourceType.PMOutbox Or eLastDataType = enumDataManSourceType.NotSpecified Then
            '//      不对私信进行操作，具体数据类型不明时也不进行操作
            Exit Sub
        End If

        With objList_Data
            If .SelectedItems.Count = 1 Then
                doMakeOPItem_Fav(.SelectedItems.Item(0))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Builds a STATUS operation whose code depends on the row's FAVED column, which IIf converts
    ''' from text to Boolean. "TRUE" becomes UNFAV with the cancel label, and "FALSE" becomes FAV.
    ''' The result column starts empty, which marks the row as pending for the worker, and the new
    ''' row is scrolled into view.
    ''' </summary>
    Private Sub doMakeOPItem_Fav(ByVal lvi As ListViewItem)
        Dim lviOPItem As New ListViewItem
        lviOPItem.Text = String.Empty
        With lviOPItem.SubItems
            .Add("STATUS")
            .Add(lvi.SubItems(2).Text)
            .Add(IIf(lvi.SubItems(5).Text, "UNFAV", "FAV"))
            .Add("消息")
            .Add(lvi.SubItems(7).Text)
            .Add(IIf(lvi.SubItems(5).Text, "取消收藏", "收藏"))
            .Add(String.Empty)
        End With
        objList_OP.Items.Add(lviOPItem)
        objList_OP.EnsureVisible(objList_OP.Items.Count - 1)
    End Sub

    ''' <summary>
    ''' Queues a delete for each checked row, for any loaded source.
    ''' </summary>
    Private Sub btnDataOP_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDataOP_Delete.Click
        If eLastDataType = enumDataManSourceType.NotSpecified Then
            '//      不特定数据时不进行操作
            Exit Sub
        End If

        If objList_Data.Items.Count > 0 Then
            For Each lvi As ListViewItem In objList_Data.Items
                If Not String.IsNullOrEmpty(lvi.Text) Then
                    doMakeOPItem_Delete(lvi)
                End If
            Next
        End If
    End Sub

    Private Sub mnuDataOP_Delete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDataOP_Delete.Click
        If eLastDataType = enumDataManSourceType.NotSpecified Then
            '//      不特定数据时不进行操作
            Exit Sub
        End If

        With objList_Data
            If .SelectedItems.Count = 1 Then
                doMakeOPItem_Delete(.SelectedItems.Item(0))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Maps the current source to a target the worker recognises. STATUS and FAV rows take their
    ''' content from column 7, and both message boxes share the PM target with content from column
    ''' 6. The target comes from eLastDataType at queue time, not from the row's own TYPE column.
    ''' </summary>
    Private Sub doMakeOPItem_Delete(ByVal lvi As ListViewItem)
        Dim lviOPItem As New ListViewItem
        lviOPItem.Text = String.Empty
        With lviOPItem.SubItems
            Select Case eLastDataType
                Case enumDataManSourceType.Status
                    .Add("STATUS")
                    .Add(lvi.SubItems(2).Text)
                    .Add("DELETE")
                    .Add("消息")
                    .Add(lvi.SubItems(7).Text)
                    .Add("删除")
                    .Add(String.Empty)
                Case enumDataManSourceType.Fav
                    .Add("FAV")
                    .Add(lvi.SubItems(2).Text)
                    .Add("DELETE")
                    .Add("收藏")
                    .Add(lvi.SubItems(7).Text)
                    .Add("取消收藏")
                    .Add(String.Empty)
                Case enumDataManSourceType.PMInbox, enumDataManSourceType.PMOutbox
                    .Add("PM")
                    .Add(lvi.SubItems(2).Text)
                    .Add("DELETE")
                    .Add("私信")
                    .Add(lvi.SubItems(6).Text)
                    .Add("删除")
                    .Add(String.Empty)
            End Select
        End With
        objList_OP.Items.Add(lviOPItem)
        objList_OP.EnsureVisible(objList_OP.Items.Count - 1)
    End Sub

    ''' <summary>
    ''' When the first checked row is found, asks once for the optional repost text, queues that
    ''' same text for every checked row, then leaves the outer loop. With no checked rows no prompt
    ''' appears. InputBox returns an empty string when cancelled, which then means a plain repost.
    ''' </summary>
    Private Sub btnDataOP_Repost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDataOP_Repost.Click
        If eLastDataType = enumDataManSourceType.PMInbox Or eLastDataType = enumDataManSourceType.PMOutbox Or eLastDataType = enumDataManSourceType.NotSpecified Then
            '//      不对私信进行操作，具体数据类型不明时也不进行操作
            Exit Sub
        End If

        If objList_Data.Items.Count > 0 Then
            Dim sRepostPrefix As String = String.Empty

            For Each lvi As ListViewItem In objList_Data.Items
                If Not String.IsNullOrEmpty(lvi.Text) Then
                    sRepostPrefix = InputBox("转发时有什么话要说吗？（留空则直接转发）", "转发消息")
                    For Each lvi2 As ListViewItem In objList_Data.Items
                        If Not String.IsNullOrEmpty(lvi2.Text) Then
                            doMakeOPItem_Repost(lvi2, sRepostPrefix)
                        End If
                    Next
                    Exit For
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' The menu version prompts for its own text and queues only the selected row.
    ''' </summary>
    Private Sub mnuDataOP_Repost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDataOP_Repost.Click
        If eLastDataType = enumDataManSourceType.PMInbox Or eLastDataType = enumDataManSourceType.PMOutbox Or eLastDataType = enumDataManSourceType.NotSpecified Then
            '//      不对私信进行操作，具体数据类型不明时也不进行操作
            Exit Sub
        End If

        With objList_Data
            If .SelectedItems.Count = 1 Then
                Dim sRepostPrefix As String = InputBox("转发时有什么话要说吗？（留空则直接转发）", "转发消息")
                doMakeOPItem_Repost(.SelectedItems.Item(0), sRepostPrefix)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Encodes the operation as "REPOST," plus the Base64 of the original nickname, then "," and
    ''' the Base64 of the prefix when one was given. Base64 text contains no commas, so the worker
    ''' can split the code on commas into exactly two or three parts, whatever the nickname or
    ''' prefix contains. The content column is copied as shown and becomes the body of the repost.
    ''' </summary>
    Private Sub doMakeOPItem_Repost(ByVal lvi As ListViewItem, ByVal sPostPrefix As String)
        Dim lviOPItem As New ListViewItem
        lviOPItem.Text = String.Empty
        With lviOPItem.SubItems
            .Add("STATUS")
            .Add(lvi.SubItems(2).Text)
            .Add("REPOST," & doSYS_GetStrInBase64(lvi.SubItems(6).Text) & IIf(String.IsNullOrEmpty(sPostPrefix), String.Empty, "," & doSYS_GetStrInBase64(sPostPrefix)))
            .Add("消息")
            .Add(lvi.SubItems(7).Text)
            .Add("转发消息" & IIf(String.IsNullOrEmpty(sPostPrefix), String.Empty, "，消息前添加：" & sPostPrefix))
            .Add(String.Empty)
        End With
        objList_OP.Items.Add(lviOPItem)
        objList_OP.EnsureVisible(objList_OP.Items.Count - 1)
    End Sub

    Private Sub btnDataOP_DeleteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDataOP_DeleteAll.Click
        mnuDeleteAll.Show(Cursor.Position)
    End Sub

    ''' <summary>
    ''' Queues one DELETE for every row currently shown, checked or not, using the same target and
    ''' content columns as doMakeOPItem_Delete. Only rows on the loaded pages are affected.
    ''' </summary>
    Private Sub mnuDeleteAll_Current_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteAll_Current.Click
        If eLastDataType = enumDataManSourceType.NotSpecified Then
            '//      不特定数据时不进行操作
            Exit Sub
        End If

        If objList_Data.Items.Count > 0 Then
            Dim lviOPItem As ListViewItem

            Dim sOP_Target As String = String.Empty
            Dim sOP_TypeTarget As String = String.Empty
            Select Case eLastDataType
                Case enumDataManSourceType.Status
                    sOP_Target = "STATUS"
                    sOP_TypeTarget = "消息"
                Case enumDataManSourceType.Fav
                    sOP_Target = "FAV"
                    sOP_TypeTarget = "收藏"
                Case enumDataManSourceType.PMInbox, enumDataManSourceType.PMOutbox
                    sOP_Target = "PM"
                    sOP_TypeTarget = "私信"
            End Select

            For Each lvi As ListViewItem In objList_Data.Items
                lviOPItem = New ListViewItem
                lviOPItem.Text = String.Empty
                With lviOPItem.SubItems
                    .Add(sOP_Target)
                    .Add(lvi.SubItems(2).Text)
                    .Add("DELETE")
                    .Add(sOP_TypeTarget)
                    If eLastDataType = enumDataManSourceType.Status Or eLastDataType = enumDataManSourceType.Fav Then
                        .Add(lvi.SubItems(7).Text)
                    Else
                        .Add(lvi.SubItems(6).Text)
                    End If
                    .Add("删除" & sOP_TypeTarget)
                    .Add(String.Empty)
                End With
                objList_OP.Items.Add(lviOPItem)
                objList_OP.EnsureVisible(objList_OP.Items.Count - 1)
            Next
        End If
    End Sub

    ''' <summary>
    ''' After a confirmation, queues a single DELETEALL item with no ID. Unlike per-row deletes, the
    ''' two message boxes get separate targets, because the worker must know which box to refetch
    ''' while deleting.
    ''' </summary>
    Private Sub mnuDeleteAll_All_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteAll_All.Click
        If eLastDataType = enumDataManSourceType.NotSpecified Then
            '//      不特定数据时不进行操作
            Exit Sub
        End If

        Dim r As MsgBoxResult
        Dim sOP_Target As String = String.Empty
        Dim sOP_TypeTarget As String = String.Empty
        Select Case eLastDataType
            Case enumDataManSourceType.Status
                sOP_Target = "STATUS"
                sOP_TypeTarget = "消息"
            Case enumDataManSourceType.Fav
                sOP_Target = "FAV"
                sOP_TypeTarget = "收藏"
            Case enumDataManSourceType.PMInbox
                sOP_Target = "PMINBOX"
                sOP_TypeTarget = "已收私信"
            Case enumDataManSourceType.PMOutbox
                sOP_Target = "PMOUTBOX"
                sOP_TypeTarget = "已发私信"
        End Select
        r = MsgBox("删除后的数据原则上不可恢复，真的要删除所有的" & sOP_TypeTarget & "吗？", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "警告")
        If r = MsgBoxResult.Yes Then
            Dim lviOPItem As New ListViewItem
            lviOPItem.Text = String.Empty
            With lviOPItem.SubItems
                .Add(sOP_Target)
                .Add(String.Empty)
                .Add("DELETEALL")
                .Add(sOP_TypeTarget)
                .Add("-")
                .Add("清空" & sOP_TypeTarget)
                .Add(String.Empty)
            End With
            objList_OP.Items.Add(lviOPItem)
            objList_OP.EnsureVisible(objList_OP.Items.Count - 1)
        End If

    End Sub

    ''' <summary>
    ''' Removes checked operation rows. The loop runs over an array copy, because removing items
    ''' from the collection being enumerated would end the enumeration with an exception.
    ''' </summary>
    Private Sub btnOP_Remove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOP_Remove.Click
        If objList_OP.Items.Count > 0 Then
            For Each lvi As ListViewItem In objList_OP.Items.Cast(Of ListViewItem).ToArray()
                If Not String.IsNullOrEmpty(lvi.Text) Then
                    objList_OP.Items.Remove(lvi)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Removes only rows whose result ends with the success suffix that doSetOPListItemResult
    ''' appends, leaving pending and failed rows in place.
    ''' </summary>
    Private Sub btnOP_RemoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOP_RemoveAll.Click
        If objList_OP.Items.Count > 0 Then
            For Each lvi As ListViewItem In objList_OP.Items.Cast(Of ListViewItem).ToArray()
                If Not String.IsNullOrEmpty(lvi.SubItems(7).Text) Then
                    If lvi.SubItems(7).Text.EndsWith("成功") Then
                        objList_OP.Items.Remove(lvi)
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Clears the result of each failed row, found by the failure marker that doSetOPListItemResult
    ''' inserts, so the next execution runs it again. The worker runs only rows whose result is
    ''' empty.
    ''' </summary>
    Private Sub btnOP_ResetFailure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOP_ResetFailure.Click
        If objList_OP.Items.Count > 0 Then
            For Each lvi As ListViewItem In objList_OP.Items
                If Not String.IsNullOrEmpty(lvi.SubItems(7).Text) Then
                    If lvi.SubItems(7).Text.Contains("失败：") Then
                        lvi.SubItems(7).Text = String.Empty
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Starts execution. The worker's first step disables the other controls, which keeps this
    ''' button from being pressed again while it runs.
    ''' </summary>
    Private Sub btnOP_Execute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOP_Execute.Click
        If objList_OP.Items.Count > 0 Then
            bw_DoOP.RunWorkerAsync()
        End If
    End Sub

#End Region

#Region "FORM SUPPORT SUBS"

    ''' <summary>
    ''' Builds the form at run time. It creates the two ListViewNF lists, applies the default column
    ''' layouts, and sets up images, tooltips, page-size limits, filter states and the status bar.
    ''' </summary>
    Private Sub doInitializeForm()
        Me.MaximizeBox = False

        Me.Icon = My.Resources.ico32
        Me.Text = doSYS_GenerateWndTitle("数据管理")

        lstDataListOriginal = New ArrayList

        ' Both lists take the bounds of the placeholder labels, which are hidden afterwards so
        ' only the lists show in those areas.
        Dim lvnfData As New ListViewNF, lvnfOP As New ListViewNF
        '//  Dialogue Data Reposition
        With lvnfData
            .Size = lblDataListViewPos.Size
            .Location = lblDataListViewPos.Location
            .MultiSelect = True
        End With
        '//  Dialogue OP Reposition
        With lvnfOP
            .Size = lblOPListViewPos.Size
            .Location = lblOPListViewPos.Location
            .MultiSelect = True
        End With

        '//  add control(s) to the control list
        objList_Data = lvnfData
        objList_OP = lvnfOP

        '//  add to form
        Me.Controls.Add(objList_Data)
        Me.Controls.Add(objList_OP)

        objList_Data.TabIndex = 28
        objList_OP.TabIndex = 36

        lblDataListViewPos.Visible = False
        lblOPListViewPos.Visible = False

        ' The data list starts with the status layout so it has columns before any load.
        doResetListView_Data(enumDataManSourceType.Status)
        doResetListView_OP()

        '//  恢复按钮的 Image
        With btnSource_Status
            .TextImageRelation = TextImageRelation.ImageBeforeText
            .Image = My.Resources.status_16
        End With

        With btnSource_Fav
            .TextImageRelation = TextImageRelation.ImageBeforeText
            .Image = My.Resources.fav_16
        End With

        With btnSource_PMInbox
            .TextImageRelation = TextImageRelation.ImageBeforeText
            .Image = My.Resources.pminbox_16
        End With

        With btnSource_PMOutbox
            .TextImageRelation = TextImageRelation.ImageBeforeText
            .Image = My.Resources.pmoutbox_16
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

            .SetToolTip(btnSource_Status, "加载当前帐号的已发送消息" & vbCrLf & "注：已加载数据会被清除")
            .SetToolTip(btnSource_Fav, "加载当前帐号的消息收藏夹" & vbCrLf & "注：已加载数据会被清除")
            .SetToolTip(btnSource_PMInbox, "加载当前帐号的私信收件箱" & vbCrLf & "注：已加载数据会被清除")
            .SetToolTip(btnSource_PMOutbox, "加载当前帐号的私信发件箱" & vbCrLf & "注：已加载数据会被清除")
            .SetToolTip(btnSource_ContinueLoadData, "继续加载下一页，请在选择一次要加载的数据类型后使用")

            .SetToolTip(btnFilter_Undo, "撤销刚刚使用的过滤条件" & vbCrLf & "注：只能向前撤销一次，如操作过了头请重新加载数据")
            .SetToolTip(chkFilter_Content, "设置消息或私信的内容关键字")
            .SetToolTip(txtFilter_Content, "设置消息或私信的内容关键字")
            .SetToolTip(chkFilter_Sender, "设置消息或私信的发送者昵称关键字" & vbCrLf & "对于私信，则用来指定发件人或收件人昵称的关键字")
            .SetToolTip(txtFilter_Sender, "设置消息或私信的发送者昵称关键字" & vbCrLf & "对于私信，则用来指定发件人或收件人昵称的关键字")
            .SetToolTip(chkFilter_Source, "设置消息的发送来源（网页、手机上网等）关键字" & vbCrLf & "注：本项对私信没有效果")
            .SetToolTip(txtFilter_Source, "设置消息的发送来源（网页、手机上网等）关键字" & vbCrLf & "注：本项对私信没有效果")
            .SetToolTip(chkFilter_IRT, "设置是否为回复给他人的消息（在饭否显示为「给（用户昵称）的回复」的消息）" & vbCrLf & "对于私信，则会筛选出带有回复原文的数据")
            .SetToolTip(chkFilter_Repost, "设置是否为转发他人的消息（在饭否显示为「转自（用户昵称）」的消息）" & vbCrLf & "注：本项对于私信没有效果")
            .SetToolTip(chkFilter_Faved, "设置是否为已收藏的消息" & vbCrLf & "注：本项对于私信没有效果")
            .SetToolTip(chkFilter_DateRange, "设置消息或私信的起止时间范围")

            .SetToolTip(btnDataOP_Fav, "收藏/取消收藏已打「√」的消息（对私信没有效果）")
            .SetToolTip(btnDataOP_Delete, "删除已打「√」的消息或私信，该操作不可逆转，请慎重操作")
            .SetToolTip(btnDataOP_Repost, "转发已打「√」的消息（对私信没有效果）")
        End With

        grpDataSource.Text = "数据来源"

        ' Minimum, maximum and step are all multiples of 10, consistent with the rounding in
        ' txtSource_DataPerPage_ValueChanged. The maximum of 60 equals the page size used by the
        ' delete-all loop.
        With txtSource_DataPerPage
            .Minimum = 10
            .Maximum = 60
            .Value = 50
            .Increment = 10
        End With

        With lblSource_CurrentPage
            .BackColor = Color.Black
            .ForeColor = Color.White
            .TextAlign = ContentAlignment.MiddleCenter
        End With

        grpFilter.Text = "数据过滤"

        ' Runs each filter checkbox through a checked-then-unchecked cycle, so its CheckedChanged
        ' handler disables the paired inputs.
        For Each oControl As Control In grpFilter.Controls
            If TypeOf (oControl) Is CheckBox Then
                doTriggerCheckboxChecked(oControl)
            End If
        Next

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

        With lblStatusSpringer
            .Text = String.Empty
            .Spring = True
        End With

        lblAPI.Text = doSYS_GenerateAPIInfo()

        doSYS_MakeAllControls_Transparent(Me)

        With objStatusBar
            .SizingGrip = False
            .AutoSize = False
            .ResetBackColor()
        End With

        doUpdateStatus("就绪")
    End Sub

    ''' <summary>
    ''' All status text goes through doSYS_SetStatusText with this form and label, including calls
    ''' made from the workers' threads.
    ''' </summary>
    Private Sub doUpdateStatus(ByVal s As String)
        doSYS_SetStatusText(Me, lblStatus, s)
    End Sub

    Delegate Sub odlSwitchControlsEnabled()
    ''' <summary>
    ''' Flips Enabled on every direct child control except the two lists, so a disabled group box
    ''' also disables every control inside it. Because it inverts state rather than setting it, each
    ''' worker calls it exactly once at start and once on completion. An unmatched call would leave
    ''' the enabled and disabled controls swapped. When called from a worker thread, it re-invokes
    ''' itself on the UI thread.
    ''' </summary>
    Private Sub doSwitchControlsEnabled()
        If Me.InvokeRequired Then
            Dim oDelegate As New odlSwitchControlsEnabled(AddressOf doSwitchControlsEnabled)
            Me.Invoke(oDelegate)
        Else
            For Each oControl As Control In Me.Controls()
                If TypeOf (oControl) Is ListViewNF Then
                    '//      do nothing
                Else
                    oControl.Enabled = Not oControl.Enabled
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Setting True then False raises CheckedChanged at least once whatever the designer state,
    ''' because the property raises the event only on a real change. The box always ends unchecked.
    ''' </summary>
    Private Sub doTriggerCheckboxChecked(ByVal c As System.Windows.Forms.Control)
        With CType(c, CheckBox)
            .Checked = True
            .Checked = False
        End With
    End Sub

    Delegate Function odl_GetValue_DataPerPage() As Integer
    ''' <summary>
    ''' Reads the page size for the load worker, marshalling through Invoke on a worker thread, and
    ''' converts the Decimal value to Integer.
    ''' </summary>
    Private Function doGetValue_DataPerPage() As Integer
        If txtSource_DataPerPage.InvokeRequired Then
            Dim oDelegate As New odl_GetValue_DataPerPage(AddressOf doGetValue_DataPerPage)
            Return Me.Invoke(oDelegate)
        Else
            Return Convert.ToInt32(txtSource_DataPerPage.Value)
        End If
    End Function

    ''' <summary>
    ''' Clear removes both rows and columns, so each reset rebuilds the headers for the chosen
    ''' source. Zero-width columns hold the type, IDs and flags that filters, details and operation
    ''' builders read by index. Changing this order means changing every index used in this class.
    ''' Status and favorite rows have ten columns; message rows have eight.
    ''' </summary>
    Private Sub doResetListView_Data(ByVal e As enumDataManSourceType)
        With objList_Data
            .Clear()
            Select Case e
                Case enumDataManSourceType.Status, enumDataManSourceType.Fav
                    With .Columns
                        .Add("√", 24)
                        .Add("TYPE", 0)
                        .Add("DATA_ID", 0)
                        .Add("IRT_ID", 0)
                        .Add("RP_ID", 0)
                        .Add("FAVED", 0)
                        .Add("昵称", 150)
                        .Add("内容", 400)
                        .Add("来源", 150)
                        .Add("时间", 150)
                    End With
                Case enumDataManSourceType.PMInbox, enumDataManSourceType.PMOutbox
                    With .Columns
                        .Add("√", 24)
                        .Add("TYPE", 0)
                        .Add("DATA_ID", 0)
                        .Add("IRT_ID", 0)
                        .Add("INIT_UID", 0)
                        If e = enumDataManSourceType.PMInbox Then
                            .Add("发件人", 150)
                        Else
                            .Add("收件人", 150)
                        End If
                        .Add("内容", 500)
                        .Add("时间", 150)
                    End With
            End Select
            .Refresh()
        End With
    End Sub

    ''' <summary>
    ''' Operation rows use eight columns. The worker reads target, ID and code from columns 1 to 3
    ''' and writes results to column 7.
    ''' </summary>
    Private Sub doResetListView_OP()
        With objList_OP
            .Clear()
            With .Columns
                .Add("√", 24)
                .Add("TARGET", 0)
                .Add("DATA_ID", 0)
                .Add("OPERATION", 0)
                .Add("类型", 75)
                .Add("数据内容", 450)
                .Add("操作", 200)
                .Add("执行结果", 150)
            End With
        End With
    End Sub

    Delegate Sub odl_InsertListView_Data(ByVal oi As Object, ByVal e As enumDataManSourceType)
    ''' <summary>
    ''' Adds one loaded record to the data list, marshalled to the UI thread when called from the
    ''' load worker. An objFFStatus becomes a status-layout row with FAVED in upper case; anything
    ''' else is treated as objFFPM. The column order here must match doResetListView_Data.
    ''' </summary>
    Private Sub doInsertListView_Data(ByVal oi As Object, ByVal e As enumDataManSourceType)
        If objList_Data.InvokeRequired Then
            Dim oDelegate As New odl_InsertListView_Data(AddressOf doInsertListView_Data)
            Me.Invoke(oDelegate, New Object() {oi, e})
        Else
            Dim lviDataItem As New ListViewItem
            If TypeOf (oi) Is objFFStatus Then
                Dim os As objFFStatus = oi
                With lviDataItem
                    .Text = String.Empty
                    With .SubItems
                        If e = enumDataManSourceType.Status Then
                            .Add("STATUS")
                        Else
                            .Add("FAV")
                        End If
                        .Add(os.sID)
                        .Add(os.sIRT_ID)
                        .Add(os.sRP_ID)
                        .Add(UCase(os.bFavorited.ToString))
                        .Add(os.sSND_USN)
                        .Add(os.sContent)
                        .Add(os.sSource)
                        .Add(os.dCreatedAt.ToString)
                    End With
                End With
            Else
                Dim opm As objFFPM = oi
                Dim opm_2 As objFFPM
                ' The reply ID column is filled only when the message has an objIRT record.
                ' Otherwise it stays empty, which the reply filter reads as not a reply.
                If Not opm.objIRT Is Nothing Then
                    opm_2 = opm.objIRT
                End If
                With lviDataItem
                    .Text = String.Empty
                    With .SubItems
                        If e = enumDataManSourceType.PMInbox Then
                            .Add("PMINBOX")
                        Else
                            .Add("PMOUTBOX")
                        End If
                        .Add(opm.lID.ToString)
                        .Add(IIf(opm.objIRT Is Nothing, String.Empty, opm_2.lID.ToString))
                        ' Column 4 gets the other party's user ID and column 5 that party's name:
                        ' the sender for inbox rows, the recipient for outbox rows.
                        If e = enumDataManSourceType.PMInbox Then
                            .Add(opm.sSND_UID)
                            .Add(opm.sSND_USN)
                        Else
                            .Add(opm.sRCV_UID)
                            .Add(opm.sRCV_USN)
                        End If
                        .Add(opm.sContent)
                        .Add(opm.dCreatedAt.ToString)
                    End With
                End With
            End If
            objList_Data.Items.Add(lviDataItem)
        End If
    End Sub

    ''' <summary>
    ''' Runs on a worker thread. It records the requested source in eLastDataType, loads page
    ''' iLastDataPage at the chosen page size, and inserts each returned record into the list.
    ''' e.Result carries the number of records inserted, 0 when the load returned DataOK, or the
    ''' return code of a failed load; RunWorkerCompleted tells these apart.
    ''' </summary>
    Private Sub bw_LoadData_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw_LoadData.DoWork
        ' The undo snapshot belongs to the previous rows, so it is dropped before new rows arrive.
        lstDataListOriginal.Clear()
        bIsWorking = True
        doSwitchControlsEnabled()
        doUpdateStatus("正在加载数据...")

        Dim e_DataType As enumDataManSourceType = e.Argument

        ' Set here rather than in the button handlers, so the continue button and the operation
        ' builders see the source of the last load that actually started.
        eLastDataType = e_DataType

        Dim iDataPerPage As Integer = doGetValue_DataPerPage()
        Dim oLoadedData As Object = New Object

        Select Case e_DataType
            Case enumDataManSourceType.Status
                oLoadedData = doAPI_LoadStatus(sCU_UID, iDataPerPage, iLastDataPage, "")
            Case enumDataManSourceType.Fav
                oLoadedData = doAPI_LoadFavorites(sCU_UID, iDataPerPage, iLastDataPage)
            Case enumDataManSourceType.PMInbox
                oLoadedData = doAPI_LoadPM(True, iDataPerPage, iLastDataPage)
            Case enumDataManSourceType.PMOutbox
                oLoadedData = doAPI_LoadPM(False, iDataPerPage, iLastDataPage)
        End Select

        ' A successful load returns an objData with its records in oData. Otherwise an objReturn
        ' comes back, and its code decides the result.
        If TypeOf (oLoadedData) Is objData Then
            Dim o As objData = oLoadedData '                            下载成功 / 发生了异常
            Dim lstLoadedData As ArrayList = o.oData '                  获取数据列表
            For Each oSingleData In lstLoadedData
                doInsertListView_Data(oSingleData, e_DataType) '        加载数据到 LISTVIEW
            Next
            e.Result = lstLoadedData.Count '                            返回成功加载的数据数量
        Else
            '//    下载不成功
            Dim r As objReturn = oLoadedData
            If r.iCode = enumReturnCode.DataOK Then '                   已无数据可加载
                e.Result = 0
            Else
                e.Result = r.iCode
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reports the outcome and re-enables the controls. A positive result is a row count, and 0
    ''' means no more data. The API-limit message appears only when the code is APILimitReached and
    ''' iOA_APIRem is 0, and it names the reset time in dOA_APIReset. Every other value is reported
    ''' as a load error, after which the user can continue loading manually.
    ''' </summary>
    Private Sub bw_LoadData_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw_LoadData.RunWorkerCompleted
        iLastDataLoadedCount = e.Result
        ' The page label shows the page just requested, even when that page returned nothing.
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
        doSwitchControlsEnabled()
        bIsWorking = False

    End Sub

    ''' <summary>
    ''' Runs the queued operations in list order on a worker thread. The rows are captured through
    ''' doGetOPListItems, and index i is reused to write each result back to the same row; this
    ''' works because the remove buttons are disabled while the worker runs. Rows whose result
    ''' column is not empty are skipped, so completed and failed rows are not repeated.
    ''' </summary>
    Private Sub bw_DoOP_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw_DoOP.DoWork
        bIsWorking = True
        doSwitchControlsEnabled()

        Dim lstOPListItems As ArrayList = doGetOPListItems()

        If lstOPListItems.Count > 0 Then
            doUpdateStatus("正在处理，请稍候...")
            For i As Integer = 0 To lstOPListItems.Count - 1
                Dim lvi As ListViewItem = lstOPListItems(i)
                If String.IsNullOrEmpty(lvi.SubItems(7).Text) Then
                    Dim sDataType As String = lvi.SubItems(1).Text
                    Dim sDataID As String = lvi.SubItems(2).Text
                    Dim sOpType As String = lvi.SubItems(3).Text

                    ' DELETEALL repeatedly fetches page 1 with 60 records and deletes everything
                    ' on it. Since deleted records drop out, the next fetch of page 1 returns the
                    ' following ones. The loop ends only when a fetch returns an objReturn: DataOK
                    ' writes the completion count, and other codes write an abort message with the
                    ' count so far. iSuccessCount counts deletions reported with code 1.
                    If UCase(sOpType) = "DELETEALL" Then
                        doSetOPListItemResult(i, "正在删除...")

                        Dim oRet As Object
                        Dim r As objReturn
                        Dim iSuccessCount As Integer

                        '//  迭代直到发生 1. 不明错误，终止 2. API已耗尽，终止 3. 成功删除全部内容
                        Do
                            Select Case sDataType
                                Case "STATUS"
                                    oRet = doAPI_LoadStatus(sCU_UID, 60, 1, "")
                                Case "FAV"
                                    oRet = doAPI_LoadFavorites(sCU_UID, 60, 1)
                                Case "PMINBOX"
                                    oRet = doAPI_LoadPM(True, 60, 1)
                                Case "PMOUTBOX"
                                    oRet = doAPI_LoadPM(False, 60, 1)
                                ' An unknown target yields Nothing, which is reported as an
                                ' internal error.
                                Case Else
                                    oRet = Nothing
                            End Select

                            If TypeOf (oRet) Is objData Then '               下载成功 / 发生了异常
                                Dim o As objData = oRet
                                Dim lstData As ArrayList = o.oData
                                Select Case sDataType
                                    Case "STATUS"
                                        Dim oFFS As objFFStatus
                                        For Each oFFS In lstData
                                            r = doAPI_DeleteStatus(oFFS.sID)
                                            If r.iCode = 1 Then
                                                iSuccessCount += 1
                                            End If
                                        Next
                                    Case "FAV"
                                        Dim oFFF As objFFStatus
                                        For Each oFFF In lstData
                                            r = doAPI_UnFavoriteStatus(oFFF.sID)
                                            If r.iCode = 1 Then
                                                iSuccessCount += 1
                                            End If
                                        Next
                                    Case "PMINBOX", "PMOUTBOX"
                                        Dim oFFP As objFFPM
                                        For Each oFFP In lstData
                                            r = doAPI_DeletePM(oFFP.lID.ToString)
                                            If r.iCode = 1 Then
                                                iSuccessCount += 1
                                            End If
                                        Next
                                End Select
                                doUpdateStatus("正在删除... 已删除" & iSuccessCount & "条")
                            Else
                                If oRet Is Nothing Then
                                    doSetOPListItemResult(i, "操作中止：发生内部错误，已删除" & iSuccessCount & "条")
                                    Exit Sub
                                End If
                                Dim rr As objReturn = oRet
                                Select Case rr.iCode
                                    Case enumReturnCode.MaxRetryAchieved
                                        doSetOPListItemResult(i, "操作中止：请求超时，请稍候再试，已删除 " & iSuccessCount & "条")
                                        Exit Sub
                                    Case enumReturnCode.InternalError
                                        doSetOPListItemResult(i, "操作中止：发生内部异常，已删除 " & iSuccessCount & "条，调试信息：" & doSYS_GetStrInBase64(rr.sText))
                                        Exit Sub
                                    Case enumReturnCode.APILimitReached
                                        doSetOPListItemResult(i, "操作中止：API已耗尽，请在 " & dOA_APIReset.ToString & " 之后再试，已删除" & iSuccessCount & "条")
                                        Exit Sub
                                    Case -4
                                        doSetOPListItemResult(i, "操作中止：发生内部错误-4，已删除 " & iSuccessCount & "条")
                                        Exit Sub
                                    Case enumReturnCode.DataOK
                                        doSetOPListItemResult(i, "删除完成，共删除 " & iSuccessCount & " 条")
                                        Exit Sub
                                    Case Else
                                        Exit Sub
                                End Select
                            End If
                        Loop

                    Else

                        ' Single operations are dispatched on target, then on code. Each result is
                        ' written through the objReturn overload of doSetOPListItemResult, which
                        ' appends either the success suffix or the failure marker with the
                        ' returned text.
                        Select Case sDataType
                            Case "STATUS"
                                Select Case UCase(sOpType)
                                    Case "UNFAV"
                                        Dim roResult As objReturn = doAPI_UnFavoriteStatus(sDataID)
                                        doSetOPListItemResult(roResult, i, "取消收藏")
                                    Case "FAV"
                                        Dim roResult As objReturn = doAPI_FavoriteStatus(sDataID)
                                        doSetOPListItemResult(roResult, i, "收藏消息")
                                    Case "DELETE"
                                        Dim roResult As objReturn = doAPI_DeleteStatus(sDataID)
                                        doSetOPListItemResult(roResult, i, "删除消息")
                                    Case Else
                                        ' The repost code is split on commas into "REPOST", the
                                        ' Base64 nickname and an optional Base64 prefix, as built
                                        ' by doMakeOPItem_Repost. Any other part count is marked
                                        ' as a length error without calling the API.
                                        If UCase(sOpType).Substring(0, 6) = "REPOST" Then
                                            Dim sOpSplit() As String = sOpType.Split(",")
                                            If sOpSplit.Length = 2 Or sOpSplit.Length = 3 Then
                                                '//    特殊语法处理
                                                If sOpSplit.Length = 2 Then
                                                    ' SubItems(5) of an operation item is the content
                                                    ' column, HTML-encoded as loaded and decoded to
                                                    ' post. For example, nickname "amy" with content
                                                    ' "hello" posts "转@amy hello"; with the prefix
                                                    ' "nice" the text becomes "nice 转@amy hello".
                                                    Dim roResult As objReturn = doAPI_PostStatus("转@" & doSYS_UnBase64Text(sOpSplit(1)) & " " & Web.HttpUtility.HtmlDecode(lvi.SubItems(5).Text), "", "")
                                                    doSetOPListItemResult(roResult, i, "转发消息")
                                                Else
                                                    Dim roResult As objReturn = doAPI_PostStatus(doSYS_UnBase64Text(sOpSplit(2)) & " 转@" & doSYS_UnBase64Text(sOpSplit(1)) & " " & Web.HttpUtility.HtmlDecode(lvi.SubItems(5).Text), "", "")
                                                    doSetOPListItemResult(roResult, i, "转发消息")
                                                End If
                                            Else
                                                doSetOPListItemResult(i, "指令长度错误")
                                            End If
                                        End If
                                End Select
                            ' PM rows from either box are deleted by ID. FAV rows are removed from
                            ' favorites by unfavoriting the status ID.
                            Case "PM"
                                Select Case UCase(sOpType)
                                    Case "DELETE"
                                        Dim roResult As objReturn = doAPI_DeletePM(sDataID)
                                        doSetOPListItemResult(roResult, i, "删除私信")
                                End Select
                            Case "FAV"
                                Select Case UCase(sOpType)
                                    Case "DELETE"
                                        Dim roResult As objReturn = doAPI_UnFavoriteStatus(sDataID)
                                        doSetOPListItemResult(roResult, i, "取消收藏")
                                End Select
                            ' PMINBOX and PMOUTBOX targets are produced only with DELETEALL,
                            ' handled above, so they have no single-row actions here.
                            Case "PMINBOX"

                            Case "PMOUTBOX"

                        End Select
                    End If
                End If
            Next
        End If
    End Sub

    Delegate Function odl_GetOPListItems() As ArrayList
    ''' <summary>
    ''' Copies the operation rows into an ArrayList on the UI thread, so the worker iterates a
    ''' stable list instead of the live collection.
    ''' </summary>
    Private Function doGetOPListItems() As ArrayList
        If objList_OP.InvokeRequired Then
            Dim oDelegate As New odl_GetOPListItems(AddressOf doGetOPListItems)
            Return Me.Invoke(oDelegate)
        Else
            Dim lstDoOP As New ArrayList
            For Each lvi As ListViewItem In objList_OP.Items
                lstDoOP.Add(lvi)
            Next
            Return lstDoOP
        End If
    End Function

    ''' <summary>
    ''' Code 1 counts as success and gives the action text followed by "成功". Any other code gives
    ''' the action text followed by "失败：" and the returned text. btnOP_RemoveAll and
    ''' btnOP_ResetFailure rely on exactly these two markers.
    ''' </summary>
    Private Sub doSetOPListItemResult(ByVal r As objReturn, ByVal iLVIidx As Integer, ByVal sOPText As String)
        If r.iCode = 1 Then
            doSetOPListItemResult(iLVIidx, sOPText & "成功")
        Else
            doSetOPListItemResult(iLVIidx, sOPText & "失败：" & r.sText)
        End If
    End Sub

    Delegate Sub odl_SetOPListItemResult(ByVal idx As Integer, ByVal sResult As String)
    ''' <summary>
    ''' Writes the result text into column 7 of the row at the given index, marshalled to the UI
    ''' thread from the worker. The index refers to the live list, so it must still match the
    ''' captured list.
    ''' </summary>
    Private Sub doSetOPListItemResult(ByVal iItemIdx As Integer, ByVal sResultText As String)
        If objList_OP.InvokeRequired Then
            Dim oDelegate As New odl_SetOPListItemResult(AddressOf doSetOPListItemResult)
            Me.Invoke(oDelegate, New Object() {iItemIdx, sResultText})
        Else
            '//                  第7列是操作结果
            objList_OP.Items(iItemIdx).SubItems(7).Text = sResultText
        End If
    End Sub

    ''' <summary>
    ''' Re-enables the controls with the second toggle and clears the busy flag.
    ''' </summary>
    Private Sub bw_DoOP_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw_DoOP.RunWorkerCompleted
        doUpdateStatus("操作完成")
        doSwitchControlsEnabled()
        bIsWorking = False
    End Sub

    ''' <summary>
    ''' Test-data worker started by the hidden middle-click prompt. For the status source, each pass
    ''' posts one status made of the current time and an MD5 hash of it, then pauses one second. For
    ''' any other source, each pass only shows an error box.
    ''' </summary>
    Private Sub bw_CreateTestData_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw_CreateTestData.DoWork
        Dim e_DataType As enumDataManSourceType = e.Argument


        bIsWorking = True
        doSwitchControlsEnabled()

        For i As Integer = 0 To 10
            doUpdateStatus("正在建立测试数据，类型：" & e_DataType.ToString & "，进度：" & i & "/10")
            Select Case e_DataType
                Case enumDataManSourceType.Status
                    doAPI_PostStatus(Now.ToString & " / " & doSYS_GetStrMD5Hash(Now.ToString), "", "")
                Case Else
                    MsgBox(e_DataType.ToString & "是不支持的测试数据类型！请检查代码。", MsgBoxStyle.Exclamation, "错误")
            End Select
            System.Threading.Thread.Sleep(1000)
        Next

    End Sub

    ''' <summary>
    ''' Balances the toggle made at the start of the test-data worker and clears the busy flag.
    ''' </summary>
    Private Sub bw_CreateTestData_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw_CreateTestData.RunWorkerCompleted
        doUpdateStatus("测试数据创建完毕！")
        doSwitchControlsEnabled()
        bIsWorking = False
    End Sub

    ''' <summary>
    ''' Shows the usage guide for both lists.
    ''' </summary>
    Private Sub lblOPGuide_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblOPGuide.MouseUp
        '//  对各操作的提示
        MsgBox("【上方的数据列表】" & vbCrLf & "1、单击每行的「√」列对项目进行选取，选取后可进行（取消）收藏、删除、转发操作；" & vbCrLf & "2、右键点击某一行，可对该行数据进行（取消）收藏、删除和转发操作；" & vbCrLf & "3、单击某行除第一列「√」之外的项目，可将该行该列的数据复制到剪贴板；" & vbCrLf & "4、双击每行数据，可查看数据的详细信息。" & vbCrLf & "【下方的操作列表】：" & vbCrLf & "1、单击每行的「√」列对项目进行选取，选取后可按下「移除选定」删除对应的操作；" & vbCrLf & "2、单击某行除第一列「√」之外的项目，可将该行该列的数据复制到剪贴板；" & vbCrLf & "3、双击每行数据，可查看操作的详细信息。", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "操作提示")
    End Sub

#End Region

End Class
