Imports System.ComponentModel
Imports System.Text
Imports System.Xml
Imports System.Net
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Threading
Imports Newtonsoft

''' <summary>
''' Backs up the signed-in user's statuses, favourites, or private-message inbox or outbox into a
''' local XML file. It also exports such a file as plain text, XML, JSON, or a folder of paged HTML.
''' A backup runs on bw_Worker: DoWork fetches the API 60 items at a time, writes a header, and
''' appends one XML fragment per page through the doProcessData_* builders. A footer then adds every
''' related user and the current user's profile, with lstAllUsers gathering users across pages.
''' Export reloads that XML and reads fixed /data/... paths, so the writer and the readers must
''' agree on element and attribute names. bIsWorking and paired control toggles keep the form locked
''' during a backup, and sLastOutputFN ties the latest backup to "export current".
''' </summary>
Public Class frmBackup
    ''' <summary>
    ''' Full path of the XML file written by the latest backup in this form's lifetime. It stays
    ''' empty until DoWork builds a name, and mnuExport_ExportCurrent refuses to export while it is
    ''' empty.
    ''' </summary>
    Private sLastOutputFN                       As String = String.Empty
    ''' <summary>
    ''' Users met on any page of the current backup. Each page's users are merged in without
    ''' duplicates, the list is cleared when DoWork starts, and it is read once by the footer to
    ''' build the &lt;users&gt; section.
    ''' </summary>
    Private lstAllUsers                         As New ArrayList
    ''' <summary>
    ''' True from the start of DoWork until RunWorkerCompleted; FormClosing reads it to refuse
    ''' closing mid-backup.
    ''' </summary>
    Private bIsWorking                          As Boolean = False

#Region "Basic routines"
    Private Sub frmBackup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call doInitializeForm()
    End Sub

    Private Sub frmBackup_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        Call doSYS_DrawWndBG(Me, e)
    End Sub

    ''' <summary>
    ''' Closing is cancelled while a backup is running, because the worker is still writing the
    ''' output file and updating this form. Otherwise the main window is shown again and this form
    ''' is disposed.
    ''' </summary>
    Private Sub frmBackup_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If bIsWorking Then
            Call MsgBox("备份进行中，请等待备份结束后再关闭本窗口！", vbOKOnly + vbExclamation, "提示")
            e.Cancel = True
            Exit Sub
        Else
            frmMain.Show()
            Me.Dispose()
        End If
    End Sub
#End Region

#Region "Event handlers"
    ''' <summary>
    ''' Starts the backup on the BackgroundWorker so network and file work do not block the UI
    ''' thread; the controls are disabled from inside DoWork.
    ''' </summary>
    Private Sub btnDoWork_Click(sender As Object, e As EventArgs) Handles btnDoWork.Click
        Call bw_Worker.RunWorkerAsync()
    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        ' The export choices are a context menu shown at the mouse position rather than separate
        ' buttons.
        Call Me.mnuExport.Show(Cursor.Position)
        Me.mnuExport.Visible = True
    End Sub

    Private Sub lblAPI_Click(sender As Object, e As EventArgs) Handles lblAPI.Click
        Call doSYS_ShowAPIInfo(Me.lblAPI)
    End Sub

    Private Sub mnuExport_ExportCurrent_Click(sender As Object, e As EventArgs) Handles mnuExport_ExportCurrent.Click
        ' "Export current" only works after a backup in this session has produced a file name;
        ' otherwise the user is asked to run one first.
        If String.IsNullOrEmpty(Me.sLastOutputFN) Then
            Call MsgBox("您尚未进行备份操作，请在完成一次备份后使用本功能。", vbOKOnly + vbInformation, "提示")
        Else
            Call Me.doExportData(False)
        End If
    End Sub

    Private Sub mnuExport_ExportSaved_Click(sender As Object, e As EventArgs) Handles mnuExport_ExportSaved.Click
        Call Me.doExportData(True)
    End Sub

    ''' <summary>
    ''' The page range for statuses is derived from the account's status count at 20 items per page.
    ''' Selecting this type resets to "all" and fills the spinners with 1..last page. For example,
    ''' 45 statuses give a maximum of 3. A count of zero pins both spinners to 0.
    ''' </summary>
    Private Sub optDataType_Status_CheckedChanged(sender As Object, e As EventArgs) Handles optDataType_Status.CheckedChanged
        'Modify data ranges
        Me.optRange_All.Checked = True
        Me.optRange_Page.Checked = False

        ' iCU_Status is also the total DoWork uses for "all" mode, so the spinner range and the
        ' backup bound come from the same number.
        If iCU_Status > 0 Then
            With Me.txtRange_To
                .Minimum = 1
                .Maximum = Me.doCalculateLastPage(iCU_Status)
                .Value = .Maximum
            End With

            With Me.txtRange_From
                .Minimum = 1
                .Maximum = Me.txtRange_To.Maximum
                .Value = 1
            End With

        Else
            With Me.txtRange_From
                .Minimum = 0
                .Maximum = 0
                .Value = 0
            End With

            With Me.txtRange_To
                .Minimum = 0
                .Maximum = 0
                .Value = 0
            End With

        End If
    End Sub

    ''' <summary>
    ''' Private-message boxes have no known total, so page ranges are not offered. Checking this
    ''' option forces "all" and disables the page option. The handler also runs when the option is
    ''' unchecked, which re-enables the page option and checks it again.
    ''' </summary>
    Private Sub optDataType_PM_Inbox_CheckedChanged(sender As Object, e As EventArgs) Handles optDataType_PM_Inbox.CheckedChanged
        Me.optRange_Page.Checked = Not Me.optDataType_PM_Inbox.Checked
        Me.optRange_Page.Enabled = Not Me.optDataType_PM_Inbox.Checked
        Me.optRange_All.Checked = Me.optDataType_PM_Inbox.Checked
    End Sub

    ''' <summary>
    ''' Same rule as the inbox: while the outbox is selected, only "all" can be chosen.
    ''' </summary>
    Private Sub optDataType_PM_Outbox_CheckedChanged(sender As Object, e As EventArgs) Handles optDataType_PM_Outbox.CheckedChanged
        Me.optRange_Page.Checked = Not Me.optDataType_PM_Outbox.Checked
        Me.optRange_Page.Enabled = Not Me.optDataType_PM_Outbox.Checked
        Me.optRange_All.Checked = Me.optDataType_PM_Outbox.Checked
    End Sub

    ''' <summary>
    ''' Same as the status handler, but the page range is derived from the favourites count iCU_Fav.
    ''' </summary>
    Private Sub optDataType_Fav_CheckedChanged(sender As Object, e As EventArgs) Handles optDataType_Fav.CheckedChanged
        'Modify data ranges
        Me.optRange_All.Checked = True
        Me.optRange_Page.Checked = False

        If iCU_Fav > 0 Then
            With Me.txtRange_To
                .Minimum = 1
                .Maximum = Me.doCalculateLastPage(iCU_Fav)
                .Value = .Maximum
            End With

            With Me.txtRange_From
                .Minimum = 1
                .Maximum = Me.txtRange_To.Maximum
                .Value = 1
            End With

        Else
            With Me.txtRange_From
                .Minimum = 0
                .Maximum = 0
                .Value = 0
            End With

            With Me.txtRange_To
                .Minimum = 0
                .Maximum = 0
                .Value = 0
            End With

        End If
    End Sub

    ''' <summary>
    ''' The spinners are only editable while a page range is selected. Both check and uncheck run
    ''' this, so Enabled always mirrors the option.
    ''' </summary>
    Private Sub optRange_Page_CheckedChanged(sender As Object, e As EventArgs) Handles optRange_Page.CheckedChanged
        Me.txtRange_From.Enabled = Me.optRange_Page.Checked
        Me.txtRange_To.Enabled = Me.optRange_Page.Checked
    End Sub

    ''' <summary>
    ''' Keeps From &lt;= To by pulling To up to a larger From. For example, setting From to 8 while
    ''' To is 5 moves To to 8.
    ''' </summary>
    Private Sub txtRange_From_ValueChanged(sender As Object, e As EventArgs) Handles txtRange_From.ValueChanged
        If Me.txtRange_From.Value > Me.txtRange_To.Value Then
            Me.txtRange_To.Value = Me.txtRange_From.Value
        End If
    End Sub

    ''' <summary>
    ''' If To is lowered below From, it is pushed straight back up to From, so the range can never
    ''' be inverted from either spinner.
    ''' </summary>
    Private Sub txtRange_To_ValueChanged(sender As Object, e As EventArgs) Handles txtRange_To.ValueChanged
        If Me.txtRange_To.Value < Me.txtRange_From.Value Then
            Me.txtRange_To.Value = Me.txtRange_From.Value
        End If
    End Sub
#End Region

    ''' <summary>
    ''' One-time setup run from Load. Setting the Checked values here fires the CheckedChanged
    ''' handlers above, so the range spinners are configured by optDataType_Status_CheckedChanged
    ''' rather than here.
    ''' </summary>
    Private Sub doInitializeForm()
        'Set up form
        Me.Text = doSYS_GenerateWndTitle("数据备份")
        Me.MaximizeBox = False
        Me.Icon = My.Resources.ico32

        'Set up controls
        Me.optDataType_Status.Checked = True        'Export status by default

        ' Checking Page and then All runs optRange_Page_CheckedChanged, so the spinners' Enabled
        ' state ends up matching the Page option.
        Me.optRange_Page.Checked = True             'Data ranges
        Me.optRange_All.Checked = True

        Me.optExport_TXT.Checked = True             'Export type

        Me.optSettings_DownloadIRTOriginal.Checked = True       'Other connections
        Me.optSettings_DownloadRepostOriginal.Checked = True
        Me.optSettings_ExportIRTOriginal.Checked = True
        Me.optSettings_ExportRepostOriginal.Checked = True
        Me.optSettings_DoNotExportInvalid.Checked = True

        Me.btnDoWork.Text = "开始备份"               'Buttons
        Me.btnExport.Text = "导出数据"

        Me.lblStatus_spring.Spring = True           'Status bar
        Me.lblStatus_spring.Text = ""
        Me.lblAPI.Text = doSYS_GenerateAPIInfo()

        'Others
        Call doSYS_MakeAllControls_Transparent(Me)
        With Me.objStatusBar
            .SizingGrip = False
            .AutoSize = False
            .ResetBackColor()
        End With

        'Update status
        Call doUpdateStatus("就绪")
    End Sub

    ''' <summary>
    ''' Delegate used to re-enter doUpdateStatus on the UI thread.
    ''' </summary>
    Public Delegate Sub odl_UpdateStatus(s As String)
    ''' <summary>
    ''' Callable from any thread; when called from the worker, it marshals itself onto the UI thread
    ''' with Invoke and waits. Each message replaces the one-line status, is appended to lstStatus
    ''' with a timestamp and selected so the list scrolls to it, and refreshes the API info label.
    ''' </summary>
    Private Sub doUpdateStatus(s As String)
        If Me.lblOneLineStatus.InvokeRequired Then
            Dim d As New odl_UpdateStatus(AddressOf doUpdateStatus)
            Me.Invoke(d, New Object() {s})
        Else
            Me.lblOneLineStatus.Text = s
            Me.lstStatus.Items.Add("[" & Now.ToString & "] " & s)
            Me.lstStatus.SelectedIndex = Me.lstStatus.Items.Count - 1

            Me.lblAPI.Text = doSYS_GenerateAPIInfo()
        End If
    End Sub

    ''' <summary>
    ''' Ceiling division: the number of pages of iDivisor items needed for i items. For example, 45
    ''' with divisor 20 gives 2.25, which is not whole, so Int(2.25)+1 = 3. 40 gives exactly 2, and
    ''' 0 gives 0. DoWork also calls it with divisor 60 to count API pages.
    ''' </summary>
    Private Function doCalculateLastPage(i As Integer, Optional iDivisor As Integer = 20) As Integer
        If i / iDivisor - Int(i / iDivisor) = 0 Then
            Return i / iDivisor
        Else
            Return Int(i / iDivisor) + 1
        End If
    End Function

    ''' <summary>
    ''' Delegate used to re-enter doSwitchControlEnabled on the UI thread.
    ''' </summary>
    Public Delegate Sub odl_SwitchControlEnabled(c As Control)
    ''' <summary>
    ''' Flips Enabled instead of setting it, so calls must come in pairs. DoWork flips each control
    ''' once and RunWorkerCompleted flips the same six back. An extra or missing call would leave a
    ''' control in the wrong state.
    ''' </summary>
    Private Sub doSwitchControlEnabled(c As Control)
        'To solve cross-threaded operation
        If c.InvokeRequired Then
            Dim d As New odl_SwitchControlEnabled(AddressOf doSwitchControlEnabled)
            Me.Invoke(d, New Object() {c})
        Else
            c.Enabled = Not c.Enabled
        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. When DoWork returns, including on any early Exit Sub below,
    ''' RunWorkerCompleted re-enables the controls and clears bIsWorking.
    ''' </summary>
    Private Sub bw_Worker_DoWork(sender As Object, e As DoWorkEventArgs) Handles bw_Worker.DoWork
        'Init UI
        Call doSwitchControlEnabled(Me.btnDoWork)
        Call doSwitchControlEnabled(Me.btnExport)
        Call doSwitchControlEnabled(Me.objPanel1)
        Call doSwitchControlEnabled(Me.objPanel2)
        Call doSwitchControlEnabled(Me.objPanel3)
        Call doSwitchControlEnabled(Me.objPanel4)
        bIsWorking = True
        lstAllUsers.Clear()

        'Determine data type
        Dim sType As String = String.Empty
        Dim eType As enumBackupType
        Dim sTypeCode As String = String.Empty
        Dim oData As Object = Nothing
        Dim oTemp As objReturn
        Dim sTemp As String

        ' sType holds the text shown in the status list, sTypeCode becomes part of the output file
        ' name, and eType drives the branching below. The last checked option wins.
        If Me.optDataType_Status.Checked Then sType = "已发消息" : sTypeCode = "status" : eType = enumBackupType.Status
        If Me.optDataType_PM_Inbox.Checked Then sType = "私信收件箱" : sTypeCode = "pminbox" : eType = enumBackupType.PMInbox
        If Me.optDataType_PM_Outbox.Checked Then sType = "私信发件箱" : sTypeCode = "pmoutbox" : eType = enumBackupType.PMOutbox
        If Me.optDataType_Fav.Checked Then sType = "收藏的消息" : sTypeCode = "fav" : eType = enumBackupType.Fav

        ' Only statuses and favourites have a known count. If it is zero there is nothing to
        ' fetch. Private-message boxes always proceed and rely on the API to report when data
        ' ends.
        If ((eType = enumBackupType.Status) And (iCU_Status = 0)) Or ((eType = enumBackupType.Fav) And (iCU_Fav = 0)) Then
            Call doUpdateStatus("没有可以备份的数据")
            Exit Sub
        Else
            Call doUpdateStatus("备份内容：" & sType)
            sType = String.Empty
            sTypeCode &= "_"
        End If

        'Determine data range
        Dim iStartPage As Integer
        Dim iEndPage As Integer
        Dim iStartID As Integer
        Dim iEndID As Integer
        Dim iDataToProcess As Integer
        Dim iStartPageRemainder As Integer
        Dim iStartIndex As Integer

        ' In "all" mode the known total is turned into a count of 60-item API pages; for example,
        ' 130 statuses give 3 pages. Private-message boxes use Integer.MaxValue, so their loop has
        ' no practical bound and ends only through the exits inside it. iEndID is then set to -1
        ' because no item quota applies in this mode.
        If Me.optRange_All.Checked Then
            Select Case eType
                Case Is = enumBackupType.Status : iEndID = iCU_Status
                Case Is = enumBackupType.Fav : iEndID = iCU_Fav
                Case Else : iEndID = Integer.MaxValue
            End Select
            iStartID = 1
            iEndPage = doCalculateLastPage(iEndID, 60)
            iEndID = -1
            sType = "全部数据"
            sTypeCode &= "all"
        Else
            ' In page mode the spinners count 20-item pages: iStartID is the first such page,
            ' iEndPage the last, and iEndID the number of items to take. For example, pages 5..7
            ' give (7-5+1)*20 = 60 items.
            iStartID = Me.txtRange_From.Value
            iEndPage = Me.txtRange_To.Value
            iEndID = (iEndPage - iStartID + 1) * 20

            sType = "页码范围：第 " & iStartID & " 页至第 " & iEndPage & " 页"
            sTypeCode &= "p" & iStartID & "-" & iEndPage
        End If

        Call doUpdateStatus("备份范围：" & sType)
        sType = String.Empty

        Call doUpdateStatus("其它设定：" & IIf(Me.optSettings_DownloadIRTOriginal.Checked, "", "不") & "下载回复他人消息的源消息")
        Call doUpdateStatus("其它设定：" & IIf(Me.optSettings_DownloadRepostOriginal.Checked, "", "不") & "下载转发他人消息的源消息")

        ' The output path is built from the app folder, the user ID, a timestamp and the
        ' type/range code; for example, status with pages 5..7 ends with "_status_p5-7.xml". It is
        ' stored before any data is written, so "export current" refers to this file.
        sTypeCode = sSYS_AppPath & "fanhe_" & sCU_UID & "_" & Now.ToString("yyyyMMddHHmmss") & "_" & sTypeCode & ".xml"
        Me.sLastOutputFN = sTypeCode

        Try
            ' Creating an empty file up front checks that the folder is writable before any
            ' network work starts; the header later overwrites it.
            Call File.WriteAllText(sTypeCode, "")
        Catch
            Call MsgBox("写数据失败，无法进行备份，请检查程序所在文件夹的权限。", vbOKOnly + vbExclamation, "错误")
            Exit Sub
        End Try

        If Not Me.optRange_All.Checked Then
            Call doUpdateStatus("总数据量：约 " & iEndID & " 条")
        End If
        Call doUpdateStatus("启动备份...")

        ' In "all" mode every item of each 60-item API page is kept, starting at API page 1.
        If Me.optRange_All.Checked Then
            For i As Integer = 1 To iEndPage
                'Load status data
                Call doUpdateStatus("正在备份第" & i & "大页...")

                ' The loop's condition is never true, so it only ends through Continue For (page
                ' stored, go to next page), Exit For (data ended), or Exit Do (error message in
                ' sTemp). The API-limit case sleeps until dOA_APIReset and then falls through to
                ' retry the same page.
                Do
                    Select Case eType
                        Case Is = enumBackupType.Status : oData = doAPI_LoadStatus(sCU_UID, 60, i, "")
                        Case Is = enumBackupType.Fav : oData = doAPI_LoadFavorites(sCU_UID, 60, i)
                        Case Is = enumBackupType.PMInbox : oData = doAPI_LoadPM(True, 60, i)
                        Case Is = enumBackupType.PMOutbox : oData = doAPI_LoadPM(False, 60, i)
                    End Select

                    If TypeOf oData Is objData Then
                        'If successful
                        Select Case eType
                            Case Is = enumBackupType.Status, enumBackupType.Fav
                                ' The XML header is written only on the first page that succeeds.
                                ' doProcessData_MakeHeader overwrites the file, so it must come
                                ' before any fragment is appended.
                                If i = 1 Then Call Me.doProcessData_MakeHeader(sTypeCode, "statuses", eType)
                                Call Me.doProcessData_Status(oData, sTypeCode, Me.optSettings_DownloadIRTOriginal.Checked, Me.optSettings_DownloadRepostOriginal.Checked)
                            Case Is = enumBackupType.PMInbox, enumBackupType.PMOutbox
                                If i = 1 Then Call Me.doProcessData_MakeHeader(sTypeCode, "dms", eType)
                                Call Me.doProcessData_PM(oData, sTypeCode, eType)
                        End Select
                        Continue For

                    Else
                        'If error
                        oTemp = oData
                        sTemp = String.Empty
                        Select Case oTemp.iCode
                            ' A non-data result carrying DataOK is taken as the end of the data,
                            ' so paging stops with no error shown.
                            Case Is = enumReturnCode.DataOK : Exit For
                            Case Is = enumReturnCode.FunctionError : sTemp = "API出错：" & oTemp.sText : Exit Do
                            Case Is = enumReturnCode.MaxRetryAchieved : sTemp = "连接超时，已达到最大超时重试次数（" & iSYS_MaxRetry & "次）" : Exit Do
                            Case Is = enumReturnCode.InternalError : sTemp = "发生内部错误：" & oTemp.sText : Exit Do
                            Case Is = enumReturnCode.APILimitReached
                                Call doUpdateStatus("API额度已用尽，等待额度恢复中...")
                                Call doUpdateStatus("恢复时间：" & dOA_APIReset.ToString)

                                ' Polls once a second until the reset time is reached. This blocks
                                ' the worker thread only, and the UI stays responsive.
                                Do Until DateDiff(DateInterval.Second, Now, dOA_APIReset) <= 0
                                    Call Thread.Sleep(1000)
                                Loop
                            Case Else : Exit Do
                        End Select
                    End If
                Loop Until 1 = 2

                ' Only reached after Exit Do. An error message stops the whole backup, but the
                ' footer below is still appended.
                If Not String.IsNullOrEmpty(sTemp) Then
                    Call MsgBox(sTemp & vbCrLf & "请稍后再次尝试备份，如仍有问题，请联系程序作者。", vbOKOnly + vbExclamation, "错误")
                    Exit For
                End If
            Next i

        Else
            'Determine page to start with
            iStartPage = Int(((iStartID - 1) * 20) / 60 + 1)
            For i As Integer = iStartPage To Int((iEndPage * 20 - 1) / 60 + 1)
                'Load status data
                Call doUpdateStatus("正在备份第" & i & "个大页...")

                Do
                    Select Case eType
                        Case Is = enumBackupType.Status : oData = doAPI_LoadStatus(sCU_UID, 60, i, "")
                        Case Is = enumBackupType.Fav : oData = doAPI_LoadFavorites(sCU_UID, 60, i)
                        Case Is = enumBackupType.PMInbox : oData = doAPI_LoadPM(True, 60, i)
                        Case Is = enumBackupType.PMOutbox : oData = doAPI_LoadPM(False, 60, i)
                    End Select

                    ' On the first API page, the offset into the 60 items comes from the 20-item
                    ' page number modulo 3. Remainder 1 gives 0, remainder 2 gives 20, and
                    ' remainder 0 gives 40. For example, page 5 has remainder 2, so it starts at
                    ' index 20, which is item 81 of API page 2 (items 61..120).
                    If i = iStartPage Then
                        Math.DivRem(iStartID, 3, iStartPageRemainder)
                        Select Case iStartPageRemainder
                            Case Is = 1 : iStartIndex = 0
                            Case Is = 2 : iStartIndex = 20
                            Case Else : iStartIndex = 40
                        End Select
                    Else
                        iStartIndex = 0
                    End If

                    ' Takes whatever remains of the item quota, capped by what is left on this API
                    ' page. With pages 5..7, the first API page gives min(60, 60-20) = 40 items,
                    ' leaving 20, and the next page gives min(20, 60) = 20.
                    iDataToProcess = IIf(iEndID < 60 - iStartIndex, iEndID, 60 - iStartIndex)
                    If TypeOf oData Is objData Then
                        'If successful
                        Select Case eType
                            Case Is = enumBackupType.Status, enumBackupType.Fav
                                If i = iStartPage Then Call Me.doProcessData_MakeHeader(sTypeCode, "statuses", eType)
                                Call Me.doProcessData_Status(oData, sTypeCode, Me.optSettings_DownloadIRTOriginal.Checked, Me.optSettings_DownloadRepostOriginal.Checked, iStartIndex, iDataToProcess)
                            Case Is = enumBackupType.PMInbox, enumBackupType.PMOutbox
                                If i = iStartPage Then Call Me.doProcessData_MakeHeader(sTypeCode, "dms", eType)
                                Call Me.doProcessData_PM(oData, sTypeCode, eType, iStartIndex, iDataToProcess)
                        End Select

                        ' The quota shrinks only after a page is stored successfully, so a retried
                        ' page does not use it up twice.
                        iEndID -= iDataToProcess
                        Continue For

                    Else
                        'If error
                        oTemp = oData
                        sTemp = String.Empty
                        Select Case oTemp.iCode
                            Case Is = enumReturnCode.DataOK : Exit For
                            Case Is = enumReturnCode.FunctionError : sTemp = "API出错：" & oTemp.sText : Exit Do
                            Case Is = enumReturnCode.MaxRetryAchieved : sTemp = "连接超时，已达到最大超时重试次数（" & iSYS_MaxRetry & "次）" : Exit Do
                            Case Is = enumReturnCode.InternalError : sTemp = "发生内部错误：" & oTemp.sText : Exit Do
                            Case Is = enumReturnCode.APILimitReached
                                Call doUpdateStatus("API额度已用尽，等待额度恢复中...")
                                Call doUpdateStatus("恢复时间：" & dOA_APIReset.ToString)

                                Do Until DateDiff(DateInterval.Second, Now, dOA_APIReset) <= 0
                                    Call Thread.Sleep(1000)
                                Loop
                            Case Else : Exit Do
                        End Select
                    End If
                Loop Until 1 = 2

                If Not String.IsNullOrEmpty(sTemp) Then
                    Call MsgBox(sTemp & vbCrLf & "请稍后再次尝试备份，如仍有问题，请联系程序作者。", vbOKOnly + vbExclamation, "错误")
                    Exit For
                End If
            Next i

        End If

        'Process data
        Select Case eType
            ' The footer closes the list element and adds the users and current-user sections. It
            ' runs even after an error or an early end of data, so the file ends with </data>.
            Case Is = enumBackupType.Status, enumBackupType.Fav : Call doProcessData_MakeFooter(sTypeCode, "statuses")
            Case Is = enumBackupType.PMInbox, enumBackupType.PMOutbox : Call doProcessData_MakeFooter(sTypeCode, "dms")
        End Select
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork returns for any reason. It flips the same six controls
    ''' DoWork flipped, restoring them, and allows the form to close again.
    ''' </summary>
    Private Sub bw_Worker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bw_Worker.RunWorkerCompleted
        Call doUpdateStatus("操作完成")
        Call doSwitchControlEnabled(Me.btnDoWork)
        Call doSwitchControlEnabled(Me.btnExport)
        Call doSwitchControlEnabled(Me.objPanel1)
        Call doSwitchControlEnabled(Me.objPanel2)
        Call doSwitchControlEnabled(Me.objPanel3)
        Call doSwitchControlEnabled(Me.objPanel4)
        bIsWorking = False
    End Sub

#Region "Data processing"
    ''' <summary>
    ''' Starts the file with the XML declaration and an opening &lt;data&gt; element, whose type
    ''' attribute is read back by export to choose a layout. It also opens the list element
    ''' ("statuses" or "dms"), which MakeFooter closes with the same name. WriteAllText replaces any
    ''' existing content.
    ''' </summary>
    Private Sub doProcessData_MakeHeader(sOutputFile As String, sHeaderName As String, e As enumBackupType)
        Dim sTemp As New StringBuilder
        sTemp.Append("<?xml version=""1.0"" encoding=""UTF-8""?>")
        sTemp.Append("<data type=""")
        Select Case e
            Case Is = enumBackupType.Status : sTemp.Append("status")
            Case Is = enumBackupType.Fav : sTemp.Append("fav")
            Case Is = enumBackupType.PMInbox : sTemp.Append("pminbox")
            Case Is = enumBackupType.PMOutbox : sTemp.Append("pmoutbox")
        End Select

        sTemp.Append("""") 'type
        sTemp.Append(" backuptime=""" & Now.ToString & """>")  'backuptime

        sTemp.Append("<" & sHeaderName & ">") 'data/type
        Call File.WriteAllText(sOutputFile, sTemp.ToString)
    End Sub

    ''' <summary>
    ''' Turns one API page into &lt;status&gt; elements appended to the file. iStartIndex and
    ''' iDataToProcess select a window of the page; with their defaults of -1 the whole page is
    ''' used. The loop end is start+count-1, or the last index when no count is given. The i &lt;=
    ''' Count-1 check skips positions past a short last page.
    ''' </summary>
    Private Sub doProcessData_Status(objData As Object, sOutputFile As String, bShowIRT As Boolean, bShowRP As Boolean, Optional iStartIndex As Integer = -1, Optional iDataToProcess As Integer = -1)
        Dim o               As objData = objData
        Dim oA              As ArrayList = o.oData
        Dim oStatusObj      As objFFStatus
        Dim oIRTStatusObj   As objFFStatus
        Dim oRPStatusObj    As objFFStatus
        Dim sTemp           As New StringBuilder
        Dim lstTempRelatedUser As New ArrayList
        Dim objTempUser     As objFFUserSimple

        sTemp.Clear()
        lstTempRelatedUser.Clear()

        For i As Integer = IIf(iStartIndex > 0, iStartIndex, 0) To IIf(iDataToProcess > 0, IIf(iStartIndex > 0, iStartIndex, 0) + iDataToProcess - 1, oA.Count - 1)
            'Process status
            If i <= oA.Count - 1 Then
                oStatusObj = oA(i)
                ' The status element is left open (bSealEnd False) so that reply and repost
                ' originals can be nested inside it before the closing tag below.
                sTemp.Append(Me.doProcessData_MakeXMLNode_Status("status", False, oStatusObj, lstTempRelatedUser))

                'Process in-reply-to status data
                If bShowIRT And (Not String.IsNullOrEmpty(oStatusObj.sIRT_ID)) Then
                    Call doUpdateStatus("正在下载 " & oStatusObj.sID & " 的回复源 " & oStatusObj.sIRT_ID & "...")
                    Dim oSingleStatus = doAPI_LoadSingleStatus(oStatusObj.sIRT_ID)
                    If TypeOf oSingleStatus Is objFFStatus Then
                        oIRTStatusObj = oSingleStatus
                        sTemp.Append(Me.doProcessData_MakeXMLNode_Status("in_reply_to_data", True, oIRTStatusObj, lstTempRelatedUser))
                    End If
                End If

                'Process repost status data
                If bShowRP And (Not String.IsNullOrEmpty(oStatusObj.sRP_ID)) And (Not oStatusObj.objRepost Is Nothing) Then
                    Call doUpdateStatus("正在下载 " & oStatusObj.sID & " 的转发源 " & oStatusObj.sRP_ID & "...")
                    Dim oSingleStatus = doAPI_LoadSingleStatus(oStatusObj.sRP_ID)
                    If TypeOf oSingleStatus Is objFFStatus Then
                        oRPStatusObj = oSingleStatus
                        sTemp.Append(Me.doProcessData_MakeXMLNode_Status("repost_data", True, oRPStatusObj, lstTempRelatedUser))
                    End If
                End If

                sTemp.Append("</status>")
            End If
        Next i

        'Update user list
        For Each objTempUser In lstTempRelatedUser
            If Not lstAllUsers.Contains(objTempUser) Then
                lstAllUsers.Add(objTempUser)
            End If
        Next

        ' A page's fragment is appended in one write after all its items, so a page is either
        ' fully in the file or not there at all.
        Call File.AppendAllText(sOutputFile, sTemp.ToString)
    End Sub

    ''' <summary>
    ''' Private-message counterpart of doProcessData_Status, using the same window rules for
    ''' iStartIndex and iDataToProcess. No extra API calls are made because reply data is already
    ''' attached to each message.
    ''' </summary>
    Private Sub doProcessData_PM(objData As Object, sOutputFile As String, eType As enumBackupType, Optional iStartIndex As Integer = -1, Optional iDataToProcess As Integer = -1)
        Dim o               As objData = objData
        Dim oA              As ArrayList = o.oData
        Dim oPM             As objFFPM
        Dim sTemp           As New StringBuilder
        Dim lstTempRelatedUser As New ArrayList
        Dim objTempUser     As objFFUserSimple

        sTemp.Clear()
        lstTempRelatedUser.Clear()

        For i As Integer = IIf(iStartIndex > 0, iStartIndex, 0) To IIf(iDataToProcess > 0, IIf(iStartIndex > 0, iStartIndex, 0) + iDataToProcess - 1, oA.Count - 1)
            'Process status
            If i <= oA.Count - 1 Then
                oPM = oA(i)
                sTemp.Append(Me.doProcessData_MakeXMLNode_PM(oPM, lstTempRelatedUser, eType))
            End If
        Next i

        'Update user list
        For Each objTempUser In lstTempRelatedUser
            If Not lstAllUsers.Contains(objTempUser) Then
                lstAllUsers.Add(objTempUser)
            End If
        Next

        Call File.AppendAllText(sOutputFile, sTemp.ToString)
    End Sub

    ''' <summary>
    ''' Builds one status element: id, raw id, favourite flag and sender as attributes, then time,
    ''' content and source. Reply and repost references are written only when both the ID and the
    ''' user name exist. The export code reads these names back.
    ''' </summary>
    Private Function doProcessData_MakeXMLNode_Status(sRootName As String, bSealEnd As Boolean, o As objFFStatus, lstTempRelatedUser As ArrayList) As String
        Dim sTemp As New StringBuilder
        Dim objTempUser As objFFUserSimple

        sTemp.Clear()
        sTemp.Append("<" & sRootName & " id=""" & o.sID & """ rawid=""" & o.lRawID.ToString & """ fav=""" & o.bFavorited.ToString & """ sender=""" & o.sSND_UID & """>")
        sTemp.Append("<created_at>" & o.dCreatedAt.ToString & "</created_at>")
        sTemp.Append("<content>" & o.sContent & "</content>")
        sTemp.Append("<source>" & o.sSource & "</source>")

        If Not String.IsNullOrEmpty(o.sIRT_ID) And Not String.IsNullOrEmpty(o.sIRT_USN) Then
            sTemp.Append("<in_reply_to id=""" & o.sIRT_ID & """ name=""" & o.sIRT_USN & """ />")
        End If

        If Not String.IsNullOrEmpty(o.sRP_ID) And Not String.IsNullOrEmpty(o.sRP_USN) Then
            sTemp.Append("<repost id=""" & o.sRP_ID & """ name=""" & o.sRP_USN & """ />")
        End If

        If Not String.IsNullOrEmpty(o.sIMG_URL) Then
            ' The attached image is downloaded now and stored inline as base64. If the download
            ' fails, data is empty, and the HTML export later tries the URL again.
            sTemp.Append("<attachimg url=""" & o.sIMG_URL & """ data=""" & Me.doAF_DownloadFileAsBase64("图片", o.sIMG_URL) & """ />")
        End If

        ' Nested originals are closed here; top-level statuses are closed by the caller after
        ' their nested children.
        If bSealEnd Then sTemp.Append("</" & sRootName & ">")

        ' The sender is recorded as a related user so that the footer can store the sender's
        ' avatar for the HTML export.
        If Not String.IsNullOrEmpty(o.sSND_UID) Then
            objTempUser = Nothing
            objTempUser.sID = o.sSND_UID
            objTempUser.sName = o.sSND_USN
            objTempUser.sAvatar = o.sSND_Avatar

            If Not lstTempRelatedUser.Contains(objTempUser) Then lstTempRelatedUser.Add(objTempUser)
        End If

        Return sTemp.ToString
    End Function

    ''' <summary>
    ''' Builds one &lt;dm&gt; element with both parties as attributes and, if present, the
    ''' replied-to message nested as &lt;irt&gt;.
    ''' </summary>
    Private Function doProcessData_MakeXMLNode_PM(o As objFFPM, lstTempRelatedUser As ArrayList, eType As enumBackupType) As String
        Dim sTemp As New StringBuilder
        Dim oIRT As objFFPM
        Dim objTempUser As objFFUserSimple

        sTemp.Clear()
        sTemp.Append("<dm id=""" & o.lID & """>")
        sTemp.Append("<created_at>" & o.dCreatedAt.ToString & "</created_at>")
        sTemp.Append("<content>" & o.sContent & "</content>")

        sTemp.Append("<sender uid=""" & o.sSND_UID & """ uname=""" & o.sSND_USN & """ avatar=""" & o.sSND_Avatar & """ />")
        sTemp.Append("<receiver uid=""" & o.sRCV_UID & """ uname=""" & o.sRCV_USN & """ avatar=""" & o.sRCV_Avatar & """ />")

        If Not o.objIRT Is Nothing Then
            oIRT = o.objIRT
            sTemp.Append("<irt id=""" & oIRT.lID & """>")
            sTemp.Append("<created_at>" & oIRT.dCreatedAt.ToString & "</created_at>")
            sTemp.Append("<content>" & oIRT.sContent & "</content>")
            sTemp.Append("</irt>")
        End If

        sTemp.Append("</dm>")

        'Update user list
        objTempUser = Nothing
        If eType = enumBackupType.PMInbox Then
            objTempUser.sID = o.sSND_UID
            objTempUser.sName = o.sSND_USN
            objTempUser.sAvatar = o.sSND_Avatar
        Else
            objTempUser.sID = o.sRCV_UID
            objTempUser.sName = o.sRCV_USN
            objTempUser.sAvatar = o.sRCV_Avatar
        End If

        If Not lstTempRelatedUser.Contains(objTempUser) Then lstTempRelatedUser.Add(objTempUser)

        Return sTemp.ToString
    End Function

    ''' <summary>
    ''' Called once from the footer, after all pages, so lstAllUsers is complete. Each user's avatar
    ''' is downloaded and stored as base64; a failed download leaves avatar_data empty, which the
    ''' HTML export replaces with a placeholder image.
    ''' </summary>
    Private Function doProcessData_MakeRelatedUsersData() As String
        Call doUpdateStatus("开始处理相关用户信息...")
        Dim sTemp As New StringBuilder
        sTemp.Clear()
        sTemp.Append("<users>")

        Dim objUser As objFFUserSimple
        For Each objUser In lstAllUsers
            sTemp.Append("<user id=""" & objUser.sID & """ name=""" & objUser.sName & """ avatar_data=""" & Me.doAF_DownloadFileAsBase64("用户头像", objUser.sAvatar) & """/>")
        Next
        sTemp.Append("</users>")

        Return sTemp.ToString
    End Function

    ''' <summary>
    ''' Snapshots the signed-in user's profile, counts, avatar (re-encoded to JPEG from the
    ''' in-memory image) and page colours. Export headers and HTML styling are read from these
    ''' elements.
    ''' </summary>
    Private Function doProcessData_MakeCurrentUserData() As String
        Call Me.doUpdateStatus("正在完成...")

        Dim sTemp As New StringBuilder
        Dim ms As New MemoryStream
        oCU_AvatarImage.Save(ms, ImageFormat.Jpeg)

        sTemp.Clear()
        sTemp.Append("<baseuser>")
        sTemp.Append("<profile uid=""" & sCU_UID & """ uname=""" & sCU_Name & """ />")
        sTemp.Append("<created_at>" & dCU_RegDate.ToString & "</created_at>")
        sTemp.Append("<statistics fo=""" & iCU_Fo & """ foer=""" & iCU_Foer & """ status=""" & iCU_Status & """ fav=""" & iCU_Fav & """ />")
        sTemp.Append("<avatar>" & Convert.ToBase64String(ms.ToArray) & "</avatar>")
        sTemp.Append("<decoset bgimage=""" & sCU_PF_BGImageURL & """")
        ' The profile background is downloaded during the backup, so the HTML export can restore
        ' it without network access.
        sTemp.Append(" bgdata=""" & Me.doAF_DownloadFileAsBase64("用户空间背景", sCU_PF_BGImageURL) & """")
        sTemp.Append(" bg=""" & sCU_PF_BGColor & """ text=""" & sCU_PF_TextColor & """ link=""" & sCU_PF_LinkColor & """")
        sTemp.Append(" sidefill=""" & sCU_PF_SideFillColor & """ sideborder=""" & sCU_PF_SideBorderColor & """ isbgtiled=""" & bCU_PF_BGTile.ToString & """ />")
        sTemp.Append("</baseuser>")
        Return sTemp.ToString
    End Function

    ''' <summary>
    ''' Closes the list element opened by the header, then adds &lt;users&gt;, &lt;baseuser&gt; and
    ''' the closing &lt;/data&gt;, in the order export expects under /data.
    ''' </summary>
    Private Sub doProcessData_MakeFooter(sOutputFile As String, sFooterName As String)
        Dim sTemp As New StringBuilder
        sTemp.Clear()
        sTemp.Append("</" & sFooterName & ">")
        sTemp.Append(Me.doProcessData_MakeRelatedUsersData)
        sTemp.Append(Me.doProcessData_MakeCurrentUserData)
        sTemp.Append("</data>")

        Call File.AppendAllText(sOutputFile, sTemp.ToString)
    End Sub
#End Region

#Region "Export data"
    ''' <summary>
    ''' Chooses the export format from the option buttons, then the source file: a dialog for a
    ''' saved backup, or sLastOutputFN for the current one. Then it chooses the target: a folder for
    ''' HTML, a file for the other formats. Cancelling any dialog stops the export.
    ''' </summary>
    Private Sub doExportData(bSaved As Boolean)
        Dim eType As enumBackupExportType
        If Me.optExport_TXT.Checked Then eType = enumBackupExportType.TXT
        If Me.optExport_HTML.Checked Then eType = enumBackupExportType.HTML
        If Me.optExport_XML.Checked Then eType = enumBackupExportType.XML
        If Me.optExport_JSON.Checked Then eType = enumBackupExportType.JSON

        Dim objResult As DialogResult
        If bSaved Then
            With Me.cmdOpenFile
                .Title = "选择已保存的的备份文件"
                .InitialDirectory = sSYS_AppPath
                .FileName = ""
                .Filter = "备份文件（*.xml）|*.xml"
                .Multiselect = False
            End With
            objResult = Me.cmdOpenFile.ShowDialog
        Else
            ' The current backup is passed through cmdOpenFile.FileName so that both paths hand
            ' the same property to the worker overload below.
            Me.cmdOpenFile.FileName = Me.sLastOutputFN
            objResult = Windows.Forms.DialogResult.OK
        End If

        If objResult = Windows.Forms.DialogResult.Cancel Then Exit Sub

        If eType = enumBackupExportType.HTML Then
            With Me.cmdFolder
                .Description = "请选择导出位置（饭盒会自动新建一个文件夹）"
            End With

            If Not Me.cmdFolder.ShowDialog = Windows.Forms.DialogResult.Cancel Then _
                    Call Me.doExportData(eType, Me.cmdOpenFile.FileName, Me.cmdFolder.SelectedPath & "\")
        Else
            With Me.cmdSaveFile
                .Title = "选择导出文件的保存路径"
                .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                .FileName = ""

                Select Case eType
                    Case Is = enumBackupExportType.TXT : .Filter = "文本文件（*.txt）|*.txt"
                    Case Is = enumBackupExportType.HTML : .Filter = "网页（.html）|*.html"
                    Case Is = enumBackupExportType.XML : .Filter = "XML（*.xml）|*.xml"
                    Case Is = enumBackupExportType.JSON : .Filter = "JSON文本（*.txt）|*.txt"
                End Select
            End With

            If Not Me.cmdSaveFile.ShowDialog = Windows.Forms.DialogResult.Cancel Then _
                    Call Me.doExportData(eType, Me.cmdOpenFile.FileName, Me.cmdSaveFile.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Does the export: f is the backup XML, and sf is the target file or, for HTML, the parent
    ''' folder. HTML gets a new subfolder named from the user ID and a timestamp. Other formats are
    ''' checked by writing and deleting a test file, so permission problems are reported before any
    ''' work is done.
    ''' </summary>
    Private Sub doExportData(e As enumBackupExportType, f As String, sf As String)
        If e = enumBackupExportType.HTML Then
            Try
                sf &= sCU_UID & "-" & Now.ToString("yyyyMMddHHmmss") & "\"
                Call Directory.CreateDirectory(sf)
            Catch ex As Exception
                Call MsgBox("创建导出目录失败，请检查是否有足够的权限或磁盘是否已满。" & vbCrLf & "目录名称：" & sf & vbCrLf & "异常信息" & ex.Message, vbOKOnly + vbExclamation, "错误")
                Exit Sub
            End Try
        Else
            Try
                Call File.WriteAllText(sf, "test")
                ' The probe also removes an existing file the user chose to overwrite. That lets
                ' File.Copy below, which does not overwrite, succeed for XML export.
                Call File.Delete(sf)
            Catch ex As Exception
                Call MsgBox("创建导出文件失败，请检查是否有足够的权限或磁盘是否已满。" & vbCrLf & "文件名称：" & sf & vbCrLf & "异常信息" & ex.Message, vbOKOnly + vbExclamation, "错误")
                Exit Sub
            End Try
        End If

        Dim objXMLDocument As New XmlDocument
        ' With no resolver, loading the backup does not fetch external DTDs or entities.
        objXMLDocument.XmlResolver = Nothing
        Dim sType As String = String.Empty
        Try
            Call objXMLDocument.Load(f)
            ' The type attribute written by doProcessData_MakeHeader selects the layout. A file
            ' without /data or its type attribute fails here and is rejected.
            sType = objXMLDocument.SelectSingleNode("/data").Attributes("type").InnerText.ToLower
        Catch ex As Exception
            Call MsgBox("载入XML文件时发生错误：" & ex.Message & vbCrLf & "请确认导入的文件是有效的备份文件，或联系程序作者进行解决。", vbOKOnly + vbExclamation, "错误")
            Exit Sub
        End Try

        If e = enumBackupExportType.XML Then
            Try
                Call File.Copy(f, sf)
                Call MsgBox("导出成功！文件已保存到" & sf, vbOKOnly + vbInformation, "提示")
            Catch ex As Exception
                Call MsgBox("导出失败：" & ex.Message, vbOKOnly + vbExclamation, "错误")
            End Try
        ElseIf e = enumBackupExportType.JSON Then
            Try
                ' Newtonsoft's SerializeXmlNode converts the whole /data tree, attributes
                ' included, into JSON, which is written as UTF-8.
                Call File.WriteAllText(sf, Json.JsonConvert.SerializeXmlNode(objXMLDocument.SelectSingleNode("/data")), System.Text.Encoding.UTF8)
                Call MsgBox("导出成功！文件已保存到" & sf, vbOKOnly + vbInformation, "提示")
            Catch ex As Exception
                Call MsgBox("导出失败：" & ex.Message, vbOKOnly + vbExclamation, "错误")
            End Try
        Else
            Select Case sType
                Case Is = "status", "fav"
                    Select Case e
                        Case Is = enumBackupExportType.TXT
                            Dim sTemp As New StringBuilder
                            Dim xN As XmlNode
                            sTemp.Clear()

                            sTemp.Append(Me.doExportData_MakePureTextHeader(objXMLDocument, IIf(sType = "status", "消息", "收藏")))

                            For Each xN In objXMLDocument.SelectNodes("/data/statuses/status")
                                ' The third argument is True only for statuses, which enables the
                                ' repost line and the nested reply original. Favourite exports
                                ' show only the reply-to name.
                                sTemp.Append(Me.doExportData_MakePureTextNode_Status(xN, False, sType = "status"))
                            Next
                            Call File.WriteAllText(sf, sTemp.ToString)
                            Call MsgBox("导出成功！文件已保存到" & sf, vbOKOnly + vbInformation, "提示")

                        Case Is = enumBackupExportType.HTML
                            Call Me.doExportData_MakeHTMLOutput_Status(objXMLDocument, sType, sf)
                    End Select

                Case Is = "pminbox", "pmoutbox"
                    Select Case e
                        Case Is = enumBackupExportType.TXT
                            Dim sTemp As New StringBuilder
                            Dim xN As XmlNode
                            sTemp.Clear()

                            sTemp.Append(Me.doExportData_MakePureTextHeader(objXMLDocument, "私信" & IIf(sType = "pminbox", "收", "发") & "件箱"))

                            For Each xN In objXMLDocument.SelectNodes("/data/dms/dm")
                                sTemp.Append(Me.doExportData_MakePureTextNode_PM(xN, False))
                            Next
                            Call File.WriteAllText(sf, sTemp.ToString)
                            Call MsgBox("导出成功！文件已保存到" & sf, vbOKOnly + vbInformation, "提示")

                        Case Is = enumBackupExportType.HTML
                            Call Me.doExportData_MakeHTMLOutput_PM(objXMLDocument, sType, sf)
                    End Select
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Plain-text banner drawn from /data/baseuser and the backup time, framed by lines of 64 '='
    ''' characters.
    ''' </summary>
    Private Function doExportData_MakePureTextHeader(x As XmlDocument, sDataType As String) As String
        Dim sTemp As New StringBuilder
        With sTemp
            .Clear()
            .Append(New String("="c, 64))
            .Append(vbCrLf)
            .Append(x.SelectSingleNode("/data/baseuser/profile").Attributes("uname").InnerText)
            .Append("（" & x.SelectSingleNode("/data/baseuser/profile").Attributes("uid").InnerText & "）")
            .Append("的饭否" & sDataType & "备份")
            .Append(vbCrLf)
            .Append("备份时间：" & x.SelectSingleNode("/data").Attributes("backuptime").InnerText)
            .Append(vbCrLf)
            .Append(New String("="c, 64))
            .Append(vbCrLf)

            .Append("用户信息：")
            .Append(x.SelectSingleNode("/data/baseuser/profile").Attributes("uname").InnerText)
            .Append("（" & x.SelectSingleNode("/data/baseuser/profile").Attributes("uid").InnerText & "）")
            .Append(vbCrLf)
            .Append("注册时间：" & x.SelectSingleNode("/data/baseuser/created_at").InnerText)
            .Append(vbCrLf)
            .Append("数据统计：")
            .Append("关注（" & x.SelectSingleNode("/data/baseuser/statistics").Attributes("fo").InnerText & "） ")
            .Append("关注者（" & x.SelectSingleNode("/data/baseuser/statistics").Attributes("foer").InnerText & "） ")
            .Append("消息（" & x.SelectSingleNode("/data/baseuser/statistics").Attributes("status").InnerText & "） ")
            .Append("收藏（" & x.SelectSingleNode("/data/baseuser/statistics").Attributes("fav").InnerText & "） ")
            .Append(vbCrLf)

            .Append(New String("="c, 64))
            .Append(vbCrLf)
        End With

        Return sTemp.ToString
    End Function

    ''' <summary>
    ''' Formats one status as text: content, then time and source, then reply and repost notes.
    ''' Nested originals are formatted by a recursive call with bIndent True, which prefixes each
    ''' line with a tab and omits the separator. Recursive calls leave bIsStatus False, so an
    ''' original never expands its own reply or repost data.
    ''' </summary>
    Private Function doExportData_MakePureTextNode_Status(xN As XmlNode, Optional bIndent As Boolean = False, Optional bIsStatus As Boolean = False) As String
        Dim sTemp As New StringBuilder
        Dim xN_IRT As XmlNode
        Dim xN_PRT As XmlNode

        With sTemp
            .Clear()
            If bIndent Then .Append(vbTab)
            .Append(xN.SelectSingleNode("content").InnerText)
            .Append(vbCrLf)

            If bIndent Then .Append(vbTab)
            .Append(xN.SelectSingleNode("created_at").InnerText & " ")
            .Append("通过 " & xN.SelectSingleNode("source").InnerText)

            xN_IRT = xN.SelectSingleNode("in_reply_to")
            If Not xN_IRT Is Nothing Then
                .Append(" ")
                .Append("给" & xN_IRT.Attributes("name").InnerText & "的回复")

                xN_IRT = xN.SelectSingleNode("in_reply_to_data")
                ' The original is printed only if the backup stored it and the export option for
                ' reply originals is on; otherwise only the "reply to" name is shown.
                If Not xN_IRT Is Nothing And bIsStatus And Me.optSettings_ExportIRTOriginal.Checked Then
                    .Append(vbCrLf)
                    .Append(vbTab & "原消息：")
                    .Append(vbCrLf)
                    .Append(Me.doExportData_MakePureTextNode_Status(xN_IRT, True))
                End If

            End If

            ' Repost notes are written only for status exports, not favourites.
            If (Not xN.SelectSingleNode("repost") Is Nothing) And bIsStatus Then
                .Append(" ")
                .Append("转自" & xN.SelectSingleNode("repost").Attributes("name").InnerText)

                xN_PRT = xN.SelectSingleNode("repost_data")
                If Not xN_PRT Is Nothing And Me.optSettings_ExportRepostOriginal.Checked Then
                    .Append(vbCrLf)
                    .Append(vbTab & "原始消息：")
                    .Append(vbCrLf)
                    .Append(Me.doExportData_MakePureTextNode_Status(xN_PRT, True))
                End If
            End If

            If Not bIndent Then
                .Append(vbCrLf)
                .Append(New String("="c, 64))
                .Append(vbCrLf)
            End If

        End With

        Return sTemp.ToString
    End Function

    ''' <summary>
    ''' Formats one private message as "sender(uid) &gt;&gt; receiver(uid):", then content and time.
    ''' Any replied-to message is added as a single line; bIndent works as in the status formatter.
    ''' </summary>
    Private Function doExportData_MakePureTextNode_PM(xN As XmlNode, Optional bIndent As Boolean = False) As String
        Dim sTemp As New StringBuilder
        Dim xN_IRT As XmlNode

        With sTemp
            .Clear()
            If bIndent Then .Append(vbTab)
            .Append(xN.SelectSingleNode("sender").Attributes("uname").InnerText & "（" & xN.SelectSingleNode("sender").Attributes("uid").InnerText & "）")
            .Append("＞＞")
            .Append(xN.SelectSingleNode("receiver").Attributes("uname").InnerText & "（" & xN.SelectSingleNode("receiver").Attributes("uid").InnerText & "）")
            .Append("：")
            .Append(vbCrLf)

            If bIndent Then .Append(vbTab)
            .Append(xN.SelectSingleNode("content").InnerText)
            .Append(vbCrLf)

            If bIndent Then .Append(vbTab)
            .Append(xN.SelectSingleNode("created_at").InnerText)

            xN_IRT = xN.SelectSingleNode("irt")
            If Not xN_IRT Is Nothing Then
                .Append(vbCrLf)
                .Append("回复原消息：" & xN.SelectSingleNode("irt/content").InnerText & "（" & xN.SelectSingleNode("irt/created_at").InnerText & "）")
            End If

            If Not bIndent Then
                .Append(vbCrLf)
                .Append(New String("="c, 64))
                .Append(vbCrLf)
            End If

        End With

        Return sTemp.ToString
    End Function

    ''' <summary>
    ''' Writes one HTML file per 100 statuses, named p1.html, p2.html and so on. For example, 250
    ''' statuses give 2.5, so 3 pages. The pager links are built once and appended to every page.
    ''' Each page gets a head and user block, the status boxes, the pager and a closing script, and
    ''' tabs are stripped before saving.
    ''' </summary>
    Private Sub doExportData_MakeHTMLOutput_Status(x As XmlDocument, sDataType As String, sOutputPath As String)
        Dim sTemp As New StringBuilder
        Dim sText As String
        Dim sOutput As New StringBuilder
        Dim xNL As XmlNodeList = x.SelectNodes("/data/statuses/status")
        Dim iPageCount As Integer = IIf(Int(xNL.Count / 100) = xNL.Count / 100, xNL.Count / 100, Int(xNL.Count / 100) + 1)

        'Generate page info in HTML format
        For i As Integer = 1 To iPageCount
            ' Each pager link comes from a decoded template with {$page_filename} and {$page_no}
            ' filled in.
            sText = doSYS_UnBase64Text("PGEgaHJlZj0ieyRwYWdlX2ZpbGVuYW1lfSI+eyRwYWdlX25vfTwvYT4=")
            sText = sText.Replace("{$page_filename}", "p" & i & ".html").Replace("{$page_no}", i.ToString)
            sTemp.Append(sText)
        Next i

        For i As Integer = 1 To iPageCount
            sOutput.Append(Me.doExportData_MakeHTMLOutput_HeadAndUserInfo(x, sDataType, sOutputPath))

            ' Pages take fixed 100-index slices of the status list. Filtered-out entries are
            ' skipped rather than replaced, so a page can hold fewer than 100 boxes. The loop
            ' stops at the first index past the end of the list.
            For j As Integer = (i - 1) * 100 + 0 To (i - 1) * 100 + 99
                Dim xN As XmlNode = x.SelectNodes("/data/statuses/status")(j)
                If xN Is Nothing Then Exit For

                If Me.optSettings_DoNotExportInvalid.Checked Then
                    ' With the option on, entries with empty content or a 1970 creation year are
                    ' left out. The date is parsed back from text that Date.ToString wrote during
                    ' the backup.
                    If String.IsNullOrEmpty(xN.SelectSingleNode("content").InnerText) Or Date.Parse(xN.SelectSingleNode("created_at").InnerText).Year = 1970 Then Continue For
                End If
                sOutput.Append(doSYS_UnBase64Text("PGRpdiBjbGFzcz0iY29sZmlsbGVyIj48L2Rpdj4NCgkJPGRpdiBjbGFzcz0ic3RhdHVzYm94IHNoYWRvdyI+"))
                sOutput.Append(Me.doExportData_MakeHTMLOutput_StatusContent(xN, sOutputPath, False))
                Dim xN_Temp As XmlNode

                xN_Temp = xN.SelectSingleNode("in_reply_to")
                If Not xN_Temp Is Nothing Then
                    ' The same link template serves replies and reposts, filled with a different
                    ' prefix and suffix. If the original was stored and its export option is on,
                    ' the link gets the original's raw id and a hidden box with that original
                    ' follows. Otherwise the script call becomes void(0), leaving plain text.
                    sText = doSYS_UnBase64Text("Jm5ic3A7eyRzdGF0dXNfaXJ0X3ByZWZpeH0mbmJzcDs8YSBocmVmPSJqYXZhc2NyaXB0OnRyaWdnZXJJUlRib3goeyRzdGF0dXNfaXJ0X3Jhd2lkfSkiIGNsYXNzPSJ1bGluZSI+eyRzdGF0dXNfaXJ0X3NjcmVlbl9uYW1lfTwvYT4mbmJzcDt7JHN0YXR1c19pcnRfc3VmZml4fTwvcD4=")
                    sText = sText.Replace("{$status_irt_prefix}", "给")
                    sText = sText.Replace("{$status_irt_screen_name}", xN_Temp.Attributes("name").InnerText)
                    sText = sText.Replace("{$status_irt_suffix}", "的回复")

                    xN_Temp = xN.SelectSingleNode("in_reply_to_data")
                    If Not xN_Temp Is Nothing And Me.optSettings_ExportIRTOriginal.Checked Then
                        sText = sText.Replace("{$status_irt_rawid}", xN_Temp.Attributes("rawid").InnerText)
                        sOutput.Append(sText)
                        sOutput.Append(Me.doExportData_MakeHTMLOutput_IRTbox_Status(x, xN_Temp, sOutputPath))
                    Else
                        'Pure text quote
                        sText = sText.Replace("triggerIRTbox({$status_irt_rawid})", "void(0)")
                        sOutput.Append(sText)
                    End If
                End If

                xN_Temp = xN.SelectSingleNode("repost")
                If Not xN_Temp Is Nothing Then
                    sText = doSYS_UnBase64Text("Jm5ic3A7eyRzdGF0dXNfaXJ0X3ByZWZpeH0mbmJzcDs8YSBocmVmPSJqYXZhc2NyaXB0OnRyaWdnZXJJUlRib3goeyRzdGF0dXNfaXJ0X3Jhd2lkfSkiIGNsYXNzPSJ1bGluZSI+eyRzdGF0dXNfaXJ0X3NjcmVlbl9uYW1lfTwvYT4mbmJzcDt7JHN0YXR1c19pcnRfc3VmZml4fTwvcD4=")
                    sText = sText.Replace("{$status_irt_prefix}", "转发自")
                    sText = sText.Replace("{$status_irt_screen_name}", xN_Temp.Attributes("name").InnerText)
                    sText = sText.Replace("{$status_irt_suffix}", "")

                    xN_Temp = xN.SelectSingleNode("repost_data")
                    If Not xN_Temp Is Nothing And Me.optSettings_ExportRepostOriginal.Checked Then
                        sText = sText.Replace("{$status_irt_rawid}", xN_Temp.Attributes("rawid").InnerText)
                        sOutput.Append(sText)
                        sOutput.Append(Me.doExportData_MakeHTMLOutput_IRTbox_Status(x, xN_Temp, sOutputPath))
                    Else
                        'Pure text quote
                        sText = sText.Replace("triggerIRTbox({$status_irt_rawid})", "void(0)")
                        sOutput.Append(sText)
                    End If
                End If

                sOutput.Append(doSYS_UnBase64Text("PC9kaXY+"))
            Next j

            sOutput.Append(doSYS_UnBase64Text("PC9kaXY+DQoJPGRpdiBjbGFzcz0iY29sZmlsbGVyMiI+PC9kaXY+DQoJPGRpdiBjbGFzcz0icGFnZWJveCI+"))
            sOutput.Append(sTemp.ToString)
            sOutput.Append(doSYS_UnBase64Text("PC9kaXY+DQoJPHNjcmlwdD4NCgkJJChkb2N1bWVudCkucmVhZHkoZnVuY3Rpb24oKSB7JCgnLmZhbmN5Ym94JykuZmFuY3lib3goKTsgJCgnI3N0YXVzcGhvdG8gaW1nJykuTG9hZEltYWdlKHRydWUsMzIwLDI0MCwnJyk7fSkNCgk8L3NjcmlwdD4NCjwvYm9keT4NCjwvaHRtbD4="))

            ' sOutputPath already ends with a backslash, and Windows accepts the doubled separator
            ' in the file path.
            Call File.WriteAllText(sOutputPath & "\p" & i.ToString & ".html", sOutput.ToString.Replace(vbTab, ""))

            sOutput.Clear()
        Next i

        ' The stylesheet and script files are written once after all pages, and the folder is then
        ' opened for the user.
        Call Me.doExportData_MakeHTMLOutput_Finishing(sOutputPath)
    End Sub

    ''' <summary>
    ''' HTML export for private messages, using the same 100-per-page slicing, pager and
    ''' invalid-entry filter as the status version. Each message box shows the other party: the
    ''' sender for the inbox and the receiver for the outbox.
    ''' </summary>
    Private Sub doExportData_MakeHTMLOutput_PM(x As XmlDocument, sDataType As String, sOutputPath As String)
        Dim sTemp As New StringBuilder
        Dim sText As String
        Dim sOutput As New StringBuilder
        Dim sAvatar As String
        Dim xNL As XmlNodeList = x.SelectNodes("/data/dms/dm")
        Dim iPageCount As Integer = IIf(Int(xNL.Count / 100) = xNL.Count / 100, xNL.Count / 100, Int(xNL.Count / 100) + 1)

        'Generate page info in HTML format
        For i As Integer = 1 To iPageCount
            sText = doSYS_UnBase64Text("PGEgaHJlZj0ieyRwYWdlX2ZpbGVuYW1lfSI+eyRwYWdlX25vfTwvYT4=")
            sText = sText.Replace("{$page_filename}", "p" & i & ".html").Replace("{$page_no}", i.ToString)
            sTemp.Append(sText)
        Next i

        For i As Integer = 1 To iPageCount
            sOutput.Append(Me.doExportData_MakeHTMLOutput_HeadAndUserInfo(x, sDataType, sOutputPath))

            For j As Integer = (i - 1) * 100 + 0 To (i - 1) * 100 + 99
                Dim xN As XmlNode = x.SelectNodes("/data/dms/dm")(j)
                If Not xN Is Nothing Then
                    If Me.optSettings_DoNotExportInvalid.Checked Then
                        If String.IsNullOrEmpty(xN.SelectSingleNode("content").InnerText) Or Date.Parse(xN.SelectSingleNode("created_at").InnerText).Year = 1970 Then Continue For
                    End If
                    sText = doSYS_UnBase64Text("PGRpdiBjbGFzcz0iY29sZmlsbGVyIj48L2Rpdj4NCgk8ZGl2IGNsYXNzPSJwbWJveCBzaGFkb3ciPg0KCQk8ZGl2IGNsYXNzPSJwbV9hdmF0YXIiPjxpbWcgc3JjPSJpbWFnZXMveyRwbV9hdmF0YXJ9IiB3aWR0aD0iNDgiIGhlaWdodD0iNDgiIC8+PC9kaXY+DQoJCTxkaXYgY2xhc3M9InBtX2NvbnRlbnQiPg0KCQkJPHA+eyRwbV9zb3VyY2VwcmVmaXh9Jm5ic3A7PGEgaHJlZj0iaHR0cDovL2ZhbmZvdS5jb20veyRwbV9zb3VyY2VfdWlkfSI+eyRwbV9zb3VyY2V9PC9hPu+8mnskcG1fY29udGVudH08L3A+DQoJCQk8cCBjbGFzcz0iciBmb250X3MgZ3JheSI+PGEgaHJlZj0iamF2YXNjcmlwdDp2b2lkKDApIiBjbGFzcz0idWxpbmUiPnskc3RhdHVzX3RpbWV9PC9hPjwvcD4=")
                    If sDataType = "pminbox" Then
                        sAvatar = xN.SelectSingleNode("sender").Attributes("uid").InnerText
                        sText = sText.Replace("{$pm_sourceprefix}", "来自").Replace("{$pm_source_uid}", sAvatar).Replace("{$pm_source}", xN.SelectSingleNode("sender").Attributes("uname").InnerText)
                    Else
                        sAvatar = xN.SelectSingleNode("receiver").Attributes("uid").InnerText
                        sText = sText.Replace("{$pm_sourceprefix}", "发给").Replace("{$pm_source_uid}", sAvatar).Replace("{$pm_source}", xN.SelectSingleNode("receiver").Attributes("uname").InnerText)
                    End If

                    ' The avatar file is named after the other party's uid. Its image comes from
                    ' that user's avatar_data in /data/users, or from the no_avatar resource when
                    ' the user is missing or the data is empty. Rewriting the same uid for later
                    ' messages only overwrites the same file.
                    sText = sText.Replace("{$pm_avatar}", sAvatar & ".jpg")

                    Dim xN_Temp As XmlNode = x.SelectSingleNode("/data/users/user[@id='" & sAvatar & "']")
                    If Not xN_Temp Is Nothing Then
                        If Not String.IsNullOrEmpty(xN_Temp.Attributes("avatar_data").InnerText) Then
                            Call doAF_SaveBase64(xN_Temp.Attributes("avatar_data").InnerText, sOutputPath & "images\", sAvatar & ".jpg")
                        Else
                            Call doAF_SaveBase64(doAF_ReadResourceImageToBase64(My.Resources.no_avatar), sOutputPath & "images\", sAvatar & ".jpg")
                        End If
                    Else
                        Call doAF_SaveBase64(doAF_ReadResourceImageToBase64(My.Resources.no_avatar), sOutputPath & "images\", sAvatar & ".jpg")
                    End If

                    ' Message text is HTML-encoded before it goes into the template; the time
                    ' string is inserted as stored.
                    sText = sText.Replace("{$pm_content}", Web.HttpUtility.HtmlEncode(xN.SelectSingleNode("content").InnerText))
                    sText = sText.Replace("{$status_time}", xN.SelectSingleNode("created_at").InnerText)
                    sOutput.Append(sText)

                    xN_Temp = xN.SelectSingleNode("irt")
                    If Not xN_Temp Is Nothing Then
                        sText = doSYS_UnBase64Text("PGRpdiBjbGFzcz0icG1faXJ0Ym94Ij7lm57lpI3ljp/mlofvvJp7JHBtX2lydGNvbnRlbnR9PC9kaXY+")
                        sText = sText.Replace("{$pm_irtcontent}", Web.HttpUtility.HtmlEncode(xN_Temp.SelectSingleNode("content").InnerText))
                        sOutput.Append(sText)
                    End If

                    sOutput.Append(doSYS_UnBase64Text("PC9kaXY+DQoJCTxkaXYgY2xhc3M9ImNsZWFyIj48L2Rpdj4NCgk8L2Rpdj4="))
                End If
            Next j

            sOutput.Append(doSYS_UnBase64Text("PC9kaXY+DQoJPGRpdiBjbGFzcz0iY29sZmlsbGVyMiI+PC9kaXY+DQoJPGRpdiBjbGFzcz0icGFnZWJveCI+"))
            sOutput.Append(sTemp.ToString)
            sOutput.Append(doSYS_UnBase64Text("PC9kaXY+DQoJPHNjcmlwdD4NCgkJJChkb2N1bWVudCkucmVhZHkoZnVuY3Rpb24oKSB7JCgnLmZhbmN5Ym94JykuZmFuY3lib3goKTsgJCgnI3N0YXVzcGhvdG8gaW1nJykuTG9hZEltYWdlKHRydWUsMzIwLDI0MCwnJyk7fSkNCgk8L3NjcmlwdD4NCjwvYm9keT4NCjwvaHRtbD4="))

            Call File.WriteAllText(sOutputPath & "\p" & i.ToString & ".html", sOutput.ToString.Replace(vbTab, ""))

            sOutput.Clear()
        Next i

        Call Me.doExportData_MakeHTMLOutput_Finishing(sOutputPath)
    End Sub

    ''' <summary>
    ''' Builds the page head and the current-user sidebar from /data/baseuser. It is called once per
    ''' page, so the background image and the user's avatar are written again each time, to the same
    ''' file names.
    ''' </summary>
    Private Function doExportData_MakeHTMLOutput_HeadAndUserInfo(x As XmlDocument, sDataType As String, sOutputPath As String) As String
        Dim sTemp As String = String.Empty
        Dim sOutput As New StringBuilder

        'HTML head
        sTemp = doSYS_UnBase64Text("PCFET0NUWVBFIGh0bWwgUFVCTElDICItLy9XM0MvL0RURCBYSFRNTCAxLjAgVHJhbnNpdGlvbmFsLy9FTiIgImh0dHA6Ly93d3cudzMub3JnL1RSL3hodG1sMS9EVEQveGh0bWwxLXRyYW5zaXRpb25hbC5kdGQiPg0KPGh0bWwgeG1sbnM9Imh0dHA6Ly93d3cudzMub3JnLzE5OTkveGh0bWwiPg0KPGhlYWQ+DQo8bWV0YSBodHRwLWVxdWl2PSJDb250ZW50LVR5cGUiIGNvbnRlbnQ9InRleHQvaHRtbDsgY2hhcnNldD11dGYtOCIgLz4NCjxsaW5rIHJlbD0ic3R5bGVzaGVldCIgaHJlZj0iY3NzL3N0eWxlLmNzcyIgdHlwZT0idGV4dC9jc3MiIGNoYXJzZXQ9InV0Zi04IiAvPg0KPGxpbmsgcmVsPSJzdHlsZXNoZWV0IiBocmVmPSJjc3MvanF1ZXJ5LmZhbmN5Ym94LmNzcyIgdHlwZT0idGV4dC9jc3MiIGNoYXJzZXQ9InV0Zi04IiAvPg0KPHNjcmlwdCBzcmM9ImpzL2pxdWVyeS0xLjExLjEubWluLmpzIj48L3NjcmlwdD4NCjxzY3JpcHQgc3JjPSJqcy9qcy5qcyI+PC9zY3JpcHQ+DQo8c2NyaXB0IHNyYz0ianMvanF1ZXJ5LmZhbmN5Ym94LnBhY2suanMiPjwvc2NyaXB0Pg0KPHN0eWxlPg0KCWJvZHkge2JhY2tncm91bmQ6eyR1c2VyaW5mb19iZ2NvbG9yfSB1cmwoJ2ltYWdlcy9fYmcuanBnJykgeyR1c2VyaW5mb19pc2JndGlsZWR9IGZpeGVkIHRvcCBsZWZ0OyBjb2xvcjp7JHVzZXJpbmZvX3RleHRjb2xvcn07fQ0KCWEge2NvbG9yOnskdXNlcmluZm9fbGlua2NvbG9yfX0NCjwvc3R5bGU+DQo8dGl0bGU+eyRkYXRhaW5mb190aXRsZX08L3RpdGxlPg0KPC9oZWFkPg==")

        'Title
        sTemp = sTemp.Replace("{$datainfo_title}", x.SelectSingleNode("/data/baseuser/profile").Attributes("uname").InnerText & "的饭否" & IIf(sDataType = "status", "消息", IIf(sDataType = "fav", "收藏", "私信")) & "备份")

        'Background color
        sTemp = sTemp.Replace("{$userinfo_bgcolor}", x.SelectSingleNode("/data/baseuser/decoset").Attributes("bg").InnerText)
        'isbgtiled
        If CBool(x.SelectSingleNode("/data/baseuser/decoset").Attributes("isbgtiled").InnerText) Then
            sTemp = sTemp.Replace("{$userinfo_isbgtiled}", "repeat-x")
        Else
            sTemp = sTemp.Replace("{$userinfo_isbgtiled}", "no-repeat")
        End If
        'text-color / link-color
        sTemp = sTemp.Replace("{$userinfo_textcolor}", x.SelectSingleNode("/data/baseuser/decoset").Attributes("text").InnerText)
        sTemp = sTemp.Replace("{$userinfo_linkcolor}", x.SelectSingleNode("/data/baseuser/decoset").Attributes("link").InnerText)
        'background file
        Call doAF_SaveBase64(x.SelectSingleNode("/data/baseuser/decoset").Attributes("bgdata").InnerText, sOutputPath & "images\", "_bg.jpg")
        sOutput.Append(sTemp)

        'HTML body containing current user's data
        sTemp = doSYS_UnBase64Text("PGJvZHk+DQoJPGRpdiBjbGFzcz0iY29udGVudCIgaWQ9ImNvbnRlbnQiPg0KCQk8ZGl2IGNsYXNzPSJ1c2VyaW5mbyBzaGFkb3cgcmFkaXVzX2JvcmRlciIgc3R5bGU9ImJhY2tncm91bmQ6eyR1c2VyaW5mb19zaWRlYmFyX2ZpbGxfY29sb3J9OyBib3JkZXI6MXB4IHNvbGlkIHskdXNlcmluZm9fc2lkZWJhcl9ib3JkZXJfY29sb3J9OyBjb2xvcjp7JHVzZXJpbmZvX3RleHRfY29sb3J9OyI+DQoJCQk8ZGl2IGNsYXNzPSJ1c2VyYXZhdGFyIj48aW1nIHNyYz0iaW1hZ2VzL3skdXNlcmluZm9faWR9LmpwZyIgd2lkdGg9Ijk2IiBoZWlnaHQ9Ijk2IiAvPjwvZGl2Pg0KCQkJPGRpdiBjbGFzcz0idXNlcnN0YXQiPg0KCQkJCTxwPuacrOaWh+S7tuS4uiZuYnNwO3skdXNlcmluZm9fc2NyZWVuX25hbWV9Jm5ic3A75LqOJm5ic3A7eyRkYXRhaW5mb19iYWNrdXB0aW1lfSZuYnNwO+eahOmlreWQpnskZGF0YWluZm9fZGF0YXR5cGV95aSH5Lu9PC9wPg0KCQkJCTxwPuepuumXtElE77yaeyR1c2VyaW5mb19pZH0mbmJzcDsmbmJzcDvms6jlhozml7bpl7TvvJp7JHVzZXJpbmZvX3JlZ3RpbWV9PC9wPg0KCQkJCTxwPuWkh+S7veaXtua2iOaBr+aVsO+8mnskdXNlcmluZm9fc3RhdHVzfeadoSZuYnNwO+aUtuiXj+aVsO+8mnskdXNlcmluZm9fZmF2feadoSZuYnNwO+WFs+azqO+8mnskdXNlcmluZm9fZm995Lq6Jm5ic3A75YWz5rOo6ICF77yaeyR1c2VyaW5mb19mb2VyfeS6ujwvcD4NCgkJCTwvZGl2Pg0KCQk8L2Rpdj4=")

        sTemp = sTemp.Replace("{$userinfo_sidebar_fill_color}", x.SelectSingleNode("/data/baseuser/decoset").Attributes("sidefill").InnerText)
        sTemp = sTemp.Replace("{$userinfo_sidebar_border_color}", x.SelectSingleNode("/data/baseuser/decoset").Attributes("sideborder").InnerText)
        sTemp = sTemp.Replace("{$userinfo_text_color}", x.SelectSingleNode("/data/baseuser/decoset").Attributes("text").InnerText)
        sTemp = sTemp.Replace("{$userinfo_screen_name}", x.SelectSingleNode("/data/baseuser/profile").Attributes("uname").InnerText)

        sTemp = sTemp.Replace("{$datainfo_backuptime}", x.SelectSingleNode("/data").Attributes("backuptime").InnerText)
        Select Case sDataType
            Case Is = "status" : sTemp = sTemp.Replace("{$datainfo_datatype}", "消息")
            Case Is = "fav" : sTemp = sTemp.Replace("{$datainfo_datatype}", "收藏")
            Case Is = "pminbox" : sTemp = sTemp.Replace("{$datainfo_datatype}", "私信收件箱")
            Case Is = "pmoutbox" : sTemp = sTemp.Replace("{$datainfo_datatype}", "私信发件箱")
            Case Else : sTemp = sTemp.Replace("{$datainfo_datatype}", "数据")
        End Select

        sTemp = sTemp.Replace("{$userinfo_id}", x.SelectSingleNode("/data/baseuser/profile").Attributes("uid").InnerText)
        sTemp = sTemp.Replace("{$userinfo_regtime}", x.SelectSingleNode("/data/baseuser/created_at").InnerText)

        sTemp = sTemp.Replace("{$userinfo_status}", x.SelectSingleNode("/data/baseuser/statistics").Attributes("status").InnerText)
        sTemp = sTemp.Replace("{$userinfo_fav}", x.SelectSingleNode("/data/baseuser/statistics").Attributes("fav").InnerText)
        sTemp = sTemp.Replace("{$userinfo_fo}", x.SelectSingleNode("/data/baseuser/statistics").Attributes("fo").InnerText)
        sTemp = sTemp.Replace("{$userinfo_foer}", x.SelectSingleNode("/data/baseuser/statistics").Attributes("foer").InnerText)
        Call doAF_SaveBase64(x.SelectSingleNode("/data/baseuser/avatar").InnerText, sOutputPath & "images\", x.SelectSingleNode("/data/baseuser/profile").Attributes("uid").InnerText & ".jpg")

        sOutput.Append(sTemp)
        Return sOutput.ToString
    End Function

    ''' <summary>
    ''' Renders the body of one status: an optional photo, HTML-encoded content, and time and
    ''' source. With bSimpleIRTInfo True, which is used only inside reply/repost boxes, reply and
    ''' repost names are added as plain text with void(0) links, so boxes are never nested.
    ''' </summary>
    Private Function doExportData_MakeHTMLOutput_StatusContent(xN_Root As XmlNode, sOutputPath As String, bSimpleIRTInfo As Boolean) As String
        Dim sTemp As String
        Dim sOutput As New StringBuilder

        'Show attach image if there's one
        Dim xN As XmlNode = xN_Root.SelectSingleNode("attachimg")
        If Not xN Is Nothing Then
            Dim sPhotoFileName As String
            Dim sBase64Str As String = String.Empty

            ' The photo file name is the URL text after its last "/"; statuses whose URLs share
            ' that tail share one image file.
            sPhotoFileName = xN.Attributes("url").InnerText.Substring(xN.Attributes("url").InnerText.LastIndexOf("/") + 1)
            ' If the backup could not store the image, the download is tried again now. If that
            ' also fails, the pic_fail resource is used, so the page always has an image file.
            If String.IsNullOrEmpty(xN.Attributes("data").InnerText) Then
                sBase64Str = Me.doAF_DownloadFileAsBase64("消息图片", xN.Attributes("url").InnerText)
                If String.IsNullOrEmpty(sBase64Str) Then sBase64Str = Me.doAF_ReadResourceImageToBase64(My.Resources.pic_fail)
            Else
                sBase64Str = xN.Attributes("data").InnerText
            End If
            Call doAF_SaveBase64(sBase64Str, sOutputPath & "images", sPhotoFileName)

            sTemp = doSYS_UnBase64Text("PHA+PGEgaWQ9InN0YXR1c3Bob3RvIiBjbGFzcz0iZmFuY3lib3giIGhyZWY9ImltYWdlcy97JHN0YXR1c19waG90b19maWxlbmFtZX0iPjxpbWcgc3JjPSJpbWFnZXMveyRzdGF0dXNfcGhvdG9fZmlsZW5hbWV9IiAvPjwvYT48L3A+")
            sTemp = sTemp.Replace("{$status_photo_filename}", sPhotoFileName)
            sOutput.Append(sTemp)
        End If

        'Show content
        sTemp = doSYS_UnBase64Text("PHA+eyRzdGF0dXNfY29udGVudH08L3A+")
        sTemp = sTemp.Replace("{$status_content}", Web.HttpUtility.HtmlEncode(xN_Root.SelectSingleNode("content").InnerText))
        sOutput.Append(sTemp)

        'Show date and source
        sTemp = doSYS_UnBase64Text("PHAgY2xhc3M9InIgZm9udF9zIGdyYXkiPjxhIGhyZWY9ImphdmFzY3JpcHQ6dm9pZCgwKSIgY2xhc3M9InVsaW5lIj57JHN0YXR1c190aW1lfTwvYT4mbmJzcDvpgJrov4cmbmJzcDs8YSBocmVmPSJqYXZhc2NyaXB0OnZvaWQoMCkiIGNsYXNzPSJ1bGluZSI+eyRzdGF0dXNfc291cmNlfTwvYT4=")
        sTemp = sTemp.Replace("{$status_time}", xN_Root.SelectSingleNode("created_at").InnerText).Replace("{$status_source}", xN_Root.SelectSingleNode("source").InnerText)
        sOutput.Append(sTemp)

        If bSimpleIRTInfo Then
            'Show in-reply-to info (if has)
            xN = xN_Root.SelectSingleNode("in_reply_to")
            If Not xN Is Nothing Then
                sTemp = doSYS_UnBase64Text("Jm5ic3A7eyRzdGF0dXNfaXJ0X3ByZWZpeH0mbmJzcDs8YSBocmVmPSJqYXZhc2NyaXB0OnRyaWdnZXJJUlRib3goeyRzdGF0dXNfaXJ0X3Jhd2lkfSkiIGNsYXNzPSJ1bGluZSI+eyRzdGF0dXNfaXJ0X3NjcmVlbl9uYW1lfTwvYT4mbmJzcDt7JHN0YXR1c19pcnRfc3VmZml4fTwvcD4=")
                sTemp = sTemp.Replace("{$status_irt_prefix}", "给")
                sTemp = sTemp.Replace("{$status_irt_screen_name}", xN.Attributes("name").InnerText)
                sTemp = sTemp.Replace("{$status_irt_suffix}", "的回复")
                sTemp = sTemp.Replace("triggerIRTbox({$status_irt_rawid})", "void(0)")
                sOutput.Append(sTemp)
            End If

            'Show repost (if has)
            xN = xN_Root.SelectSingleNode("repost")
            If Not xN Is Nothing Then
                sTemp = doSYS_UnBase64Text("Jm5ic3A7eyRzdGF0dXNfaXJ0X3ByZWZpeH0mbmJzcDs8YSBocmVmPSJqYXZhc2NyaXB0OnRyaWdnZXJJUlRib3goeyRzdGF0dXNfaXJ0X3Jhd2lkfSkiIGNsYXNzPSJ1bGluZSI+eyRzdGF0dXNfaXJ0X3NjcmVlbl9uYW1lfTwvYT4mbmJzcDt7JHN0YXR1c19pcnRfc3VmZml4fTwvcD4=")
                sTemp = sTemp.Replace("{$status_irt_prefix}", "转发自")
                sTemp = sTemp.Replace("{$status_irt_screen_name}", xN.Attributes("name").InnerText)
                sTemp = sTemp.Replace("{$status_irt_suffix}", "")
                sTemp = sTemp.Replace("triggerIRTbox({$status_irt_rawid})", "void(0)")
                sOutput.Append(sTemp)
            End If
        End If

        Return sOutput.ToString
    End Function

    ''' <summary>
    ''' Builds the box holding a reply or repost original. The box is keyed by the original's raw
    ''' id, which the trigger link in doExportData_MakeHTMLOutput_Status fills into
    ''' {$status_irt_rawid}. The avatar is named after the original's sender attribute and comes
    ''' from /data/users, or from no_avatar as a fallback.
    ''' </summary>
    Private Function doExportData_MakeHTMLOutput_IRTbox_Status(x As XmlDocument, xN_Root As XmlNode, sOutputPath As String) As String
        Dim sOutput As New StringBuilder
        Dim sAvatar As String = xN_Root.Attributes("sender").InnerText
        Dim sTemp As String

        sTemp = doSYS_UnBase64Text("PGRpdiBjbGFzcz0iaXJ0Ym94IiBpZD0iaXJ0Ym94eyRzdGF0dXNfaXJ0X3Jhd2lkfSIgc3R5bGU9ImRpc3BsYXk6bm9uZTsiPg0KCQkJCTxkaXYgY2xhc3M9ImlydGJveF9hdmF0YXIiPjxpbWcgc3JjPSJpbWFnZXMveyRzdGF0dXNfaXJ0X3NlbmRlcl9hdmF0YXJ9IiB3aWR0aD0iNDgiIGhlaWdodD0iNDgiIC8+PC9kaXY+DQoJCQkJPGRpdiBjbGFzcz0iaXJ0Ym94X3N0YXR1cyI+")
        sTemp = sTemp.Replace("{$status_irt_rawid}", xN_Root.Attributes("rawid").InnerText)
        sTemp = sTemp.Replace("{$status_irt_sender_avatar}", sAvatar & ".jpg")

        'Save avatar
        Dim xN_Temp As XmlNode = x.SelectSingleNode("/data/users/user[@id='" & sAvatar & "']")
        If Not xN_Temp Is Nothing Then
            If Not String.IsNullOrEmpty(xN_Temp.Attributes("avatar_data").InnerText) Then
                Call doAF_SaveBase64(xN_Temp.Attributes("avatar_data").InnerText, sOutputPath & "images\", sAvatar & ".jpg")
            Else
                Call doAF_SaveBase64(doAF_ReadResourceImageToBase64(My.Resources.no_avatar), sOutputPath & "images\", sAvatar & ".jpg")
            End If
        Else
            Call doAF_SaveBase64(doAF_ReadResourceImageToBase64(My.Resources.no_avatar), sOutputPath & "images\", sAvatar & ".jpg")
        End If

        sOutput.Append(sTemp)
        sOutput.Append(Me.doExportData_MakeHTMLOutput_StatusContent(xN_Root, sOutputPath, True))
        sOutput.Append(doSYS_UnBase64Text("PC9kaXY+PGRpdiBjbGFzcz0iY2xlYXIiPjwvZGl2PjwvZGl2Pg=="))
        Return sOutput.ToString
    End Function

    ''' <summary>
    ''' Writes the embedded CSS, images and scripts that every page references through the relative
    ''' css\ and js\ folders. It then reports success and opens the folder in Explorer.
    ''' </summary>
    Private Sub doExportData_MakeHTMLOutput_Finishing(sOutputPath As String)
        'Save required files
        Call Directory.CreateDirectory(sOutputPath & "css\")
        Call doAF_SaveBase64(doAF_ReadResourceImageToBase64(My.Resources.fancybox_overlay), sOutputPath & "css\", "fancybox_overlay.png")
        Call File.WriteAllText(sOutputPath & "css\jquery.fancybox.css", My.Resources.css_jquery_fancybox)
        Call File.WriteAllText(sOutputPath & "css\style.css", My.Resources.css_status_style)

        Call Directory.CreateDirectory(sOutputPath & "js\")
        Call File.WriteAllText(sOutputPath & "js\jquery.fancybox.pack.js", My.Resources.js_jquery_fancybox_pack)
        Call File.WriteAllText(sOutputPath & "js\jquery-1.11.1.min.js", My.Resources.js_jquery_1_11_1_min)
        Call File.WriteAllText(sOutputPath & "js\js.js", My.Resources.js_js)

        Call MsgBox("备份完成！导出的数据存放在" & vbCrLf & sOutputPath & vbCrLf & "按确定打开该文件夹，其中p1.html为第一页，以此类推。", vbOKOnly + vbInformation, "完成")
        ' The trailing backslash is trimmed and the path is quoted so that Explorer receives a
        ' single folder argument, even if the path contains spaces.
        Call Process.Start("explorer.exe", """" & sOutputPath.TrimEnd("\"c) & """")
    End Sub
#End Region

#Region "Functionalities"
    ''' <summary>
    ''' Downloads a URL with up to 3 attempts and returns its bytes as base64. After three failures
    ''' the loop counter ends at 4, which marks the failure and makes the function return an empty
    ''' string. Callers treat empty as "no data" and fall back to placeholders.
    ''' </summary>
    Private Function doAF_DownloadFileAsBase64(sFileDesc As String, sURL As String) As String
        Call doUpdateStatus("正在下载" & sFileDesc & " " & sURL & "...")

        Dim objWC                               As New WebClient
        Dim iRetryCount                         As Integer
        Dim aRemoteData()                       As Byte
        Dim sDataAsBase64                       As String

        'Download file and get the data
        For iRetryCount = 1 To 3
            Try
                aRemoteData = objWC.DownloadData(sURL)
                sDataAsBase64 = Convert.ToBase64String(aRemoteData)
            Catch
                ' Any exception counts as a failed attempt and the next one starts immediately; a
                ' success leaves the loop with the counter at 3 or less.
                Continue For
            End Try
            Exit For
        Next iRetryCount
        objWC.Dispose()

        If iRetryCount > 3 Then
            Call doUpdateStatus("下载失败")
            Return ""
        Else
            Return sDataAsBase64
        End If
    End Function

    ''' <summary>
    ''' Decodes base64 into a file inside sTargetFullDir, adding a trailing backslash first. The
    ''' resolved file path must start with the resolved folder and be longer than it; otherwise
    ''' nothing is written. For example, "..\a.jpg" or an empty name is skipped. The folder is
    ''' created on demand.
    ''' </summary>
    Private Sub doAF_SaveBase64(sBase64Str As String, sTargetFullDir As String, sFileName As String)
        If sTargetFullDir.Substring(sTargetFullDir.Length - 1, 1) <> "\" Then sTargetFullDir &= "\"
        Dim sFullDir As String = Path.GetFullPath(sTargetFullDir)
        Dim sFullPath As String = Path.GetFullPath(sTargetFullDir & sFileName)
        If Not sFullPath.StartsWith(sFullDir, StringComparison.OrdinalIgnoreCase) OrElse sFullPath.Length <= sFullDir.Length Then Exit Sub
        If Not Directory.Exists(sTargetFullDir) Then Call Directory.CreateDirectory(sTargetFullDir)
        ' An empty string decodes to zero bytes, so missing data produces an empty file rather
        ' than an exception.
        Call File.WriteAllBytes(sFullPath, Convert.FromBase64String(sBase64Str))
    End Sub

    ''' <summary>
    ''' Encodes a resource bitmap as PNG base64 so it can go through doAF_SaveBase64 like downloaded
    ''' images, whatever the file extension used by the caller.
    ''' </summary>
    Private Function doAF_ReadResourceImageToBase64(bmpRes As Bitmap) As String
        Dim ms As New IO.MemoryStream
        bmpRes.Save(ms, ImageFormat.Png)

        Dim sTemp As String = Convert.ToBase64String(ms.ToArray)
        ms.Dispose()
        Return sTemp
    End Function

#End Region
End Class
