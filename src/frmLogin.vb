''' <summary>
''' Login window that checks both fields are filled, then signs in on a background worker so the
''' window stays responsive. The worker calls doAPI_XAuth and, when that returns code 1,
''' doAPI_VerifyCredentials. Status text, the loading image and the enabled state of the inputs are
''' changed through helpers that re-invoke themselves on the UI thread. On success the worker's
''' result is True, and the completion handler shows frmMain and disposes this form. On failure a
''' message box explains the cause and the inputs are re-enabled.
''' </summary>
Public Class frmLogin

    Delegate Sub odl_ChangeStatusText(ByVal s As String, ByVal b As Boolean)
    Delegate Sub odl_DisposeMe()
    Delegate Sub odl_SwitchControlEnable()

    ''' <summary>
    ''' Designed left position of the status label, saved at startup so it can be restored after the
    ''' label is shifted right to make room for the loading image.
    ''' </summary>
    Private ilblStatusInitLeft As Integer
    Private Sub frmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        doInitializeForm()
    End Sub
    Private Sub frmLogin_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        doSYS_DrawWndBG(Me, e)
    End Sub
    Private Sub btnLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogin.Click
        If doCheckEmptyField() Then
            ' Checking IsBusy ignores clicks while a login is already running, since
            ' RunWorkerAsync throws if the worker is busy.
            If Not bw_Login.IsBusy Then bw_Login.RunWorkerAsync()
        Else
            doChangeStatusText("请输入完整的登录信息！", False)
        End If
    End Sub
    Private Sub txtLogin_Usr_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLogin_Usr.GotFocus
        txtLogin_Usr.SelectAll()
    End Sub
    Private Sub txtLogin_Pwd_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLogin_Pwd.GotFocus
        txtLogin_Pwd.SelectAll()
    End Sub

    Private Sub doInitializeForm()
        '窗体主体
        MaximizeBox = False
        Icon = My.Resources.ico32
        Text = doSYS_GenerateWndTitle("登录")
        '控件
        doSYS_CenterObj_H(Me, lblCaption1, True)
        With imgLoading
            .Image = My.Resources.anm_loading
            .Left = lblStatus.Left
            .Visible = False
        End With
        ilblStatusInitLeft = lblStatus.Left
        lblStatus.Text = "就绪"
        '背景
        doSYS_MakeAllControls_Transparent(Me)
    End Sub

    Private Sub bw_Login_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw_Login.DoWork

        Dim objRes As objReturn

        doChangeStatusText("正在登录...", True)
        ' doSwitchControlEnable flips the enabled state rather than setting it, so this disable is
        ' paired with a single re-enable at the end of the failure path. On success the controls
        ' stay disabled because the form is disposed.
        doSwitchControlEnable()
        objRes = doAPI_XAuth(txtLogin_Usr.Text, txtLogin_Pwd.Text)
        Select Case objRes.iCode

            Case 1
                doChangeStatusText("加载用户信息...", True)
                ' Only code 1 counts as success from either call.
                If (doAPI_VerifyCredentials().iCode = 1) Then
                    doChangeStatusText("登录成功！", False)
                    e.Result = True
                    Exit Sub
                Else
                    MsgBox("加载用户信息失败，请稍后再次尝试登录。", MsgBoxStyle.Exclamation, "错误")
                End If

            Case enumReturnCode.FunctionError
                MsgBox("登录失败：" & objRes.sText, MsgBoxStyle.Exclamation, "错误")

            Case enumReturnCode.MaxRetryAchieved
                MsgBox("与服务器连接超时，请稍后再试。", MsgBoxStyle.Exclamation, "提示")

            Case Else
                MsgBox("登录过程中发生错误：" & objRes.sText, MsgBoxStyle.Exclamation, "错误")

        End Select

        ' Reached by every case that did not exit early, including a failed user-info load.
        e.Result = False
        doChangeStatusText("登录失败", False)
        doSwitchControlEnable()

    End Sub
    Private Sub bw_Login_RunWorkerCompleted(ByVal sender As System.Object, _
        ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw_Login.RunWorkerCompleted
        ' Only a True result closes the form; False leaves it open for another attempt.
        If CBool(e.Result) Then doDisposeMe()
    End Sub

    Private Sub doChangeStatusText(ByVal sText As String, ByVal bShowIndicator As Boolean)

        ' When called from the worker thread, this calls itself again synchronously on the UI
        ' thread and takes the else branch there.
        If lblStatus.InvokeRequired Then
            Dim d As New odl_ChangeStatusText(AddressOf doChangeStatusText)
            Invoke(d, New Object() {sText, bShowIndicator})
        Else
            lblStatus.Text = sText
            If bShowIndicator Then
                If imgLoading.Visible = False Then
                    imgLoading.Visible = True
                    ' For example, an image at left 10 and width 16 moves the label to 28. The
                    ' Visible check prevents shifting the label twice.
                    lblStatus.Left = imgLoading.Left + imgLoading.Width + 2
                End If
            Else
                imgLoading.Visible = False
                lblStatus.Left = ilblStatusInitLeft
            End If
        End If

    End Sub
    Private Sub doSwitchControlEnable()

        If txtLogin_Usr.InvokeRequired Then
            Dim d As New odl_SwitchControlEnable(AddressOf doSwitchControlEnable)
            Invoke(d)
        Else
            ' The password box and button copy the user box's new state, so all three stay in
            ' step.
            txtLogin_Usr.Enabled = Not txtLogin_Usr.Enabled
            txtLogin_Pwd.Enabled = txtLogin_Usr.Enabled
            btnLogin.Enabled = txtLogin_Usr.Enabled
        End If

    End Sub
    Private Sub doDisposeMe()

        If Me.InvokeRequired Then
            Dim d As New odl_DisposeMe(AddressOf doDisposeMe)
            Invoke(d)
        Else
            frmMain.Show()
            Dispose()
        End If

    End Sub
    Private Function doCheckEmptyField() As Boolean

        ' Text made only of spaces passes, because only null or empty is rejected.
        If String.IsNullOrEmpty(txtLogin_Usr.Text) Then Return False
        If String.IsNullOrEmpty(txtLogin_Pwd.Text) Then Return False
        Return True

    End Function

End Class
