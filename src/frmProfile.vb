Public Class frmProfile

    Private Sub frmProfile_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        'Initialize form
        doInitializeForm()

    End Sub

    Private Sub frmProfile_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        doSYS_DrawWndBG(Me, e)
    End Sub

    Private Sub btnSubmit_Click(sender As Object, e As EventArgs) Handles btnSubmit.Click

        'Trigger async thread
        bw_Update.RunWorkerAsync()

    End Sub

    '  ooooooooo.                      888                  
    '  `888   `Y88.                    888                  
    '   888   .d88' oooo d8b  .ooooo.  888 .oo.    .ooooo.  
    '   888ooo88P'  `888""8P d88' `88b 888P"Y88b  d88' `88b 
    '   888          888     888   888 888   888  888ooo888 
    '   888          888     888   888 888   888  888    .o 
    '  o888o        d888b    `Y8bod8P' o888o o888o `Y8bod8P' 


    Private Sub doInitializeForm()

        'Disable maximize box
        Me.MaximizeBox = False

        'Set Title Bar Icon
        Me.Icon = My.Resources.ico32

        'Set Initial Caption
        Me.Text = doSYS_GenerateWndTitle("资料设定")

        'Make All Objects transparent
        doSYS_MakeAllControls_Transparent(Me)

        'Add Scrollbar
        Me.txtDescription.ScrollBars = ScrollBars.Vertical

        'Set up Status Bar
        With Me.objStatusBar
            .SizingGrip = False
            .ResetBackColor()
        End With

        'Update status
        doUpdateStatus("请稍候...")

        'Switch controls enabled status
        doSwitchControlsEnabled()

        'Start Initialize
        Me.bw_Loader.RunWorkerAsync()

    End Sub

    ''' <summary>
    ''' Toggles rather than sets each control's Enabled, so calls must come in pairs: the first
    ''' disables, the next re-enables. Every control in Me.Controls flips, the status bar included.
    ''' </summary>
    Private Sub doSwitchControlsEnabled()

        ' Worker threads call this too; Invoke reruns this method on the UI thread and waits for
        ' it to finish.
        If Me.InvokeRequired Then
            Dim odl As New odl_SwitchControlsEnabled(AddressOf doSwitchControlsEnabled)
            Me.Invoke(odl)
        Else
            For Each ctrl As Control In Me.Controls
                ctrl.Enabled = Not ctrl.Enabled
            Next
        End If

    End Sub

    Private Sub doUpdateStatus(ByVal s As String)

        doSYS_SetStatusText(Me, Me.lblStatus, s)

    End Sub

    ''' <summary>
    ''' Runs on a worker thread, so it reaches controls only through the Invoke helpers.
    ''' doInitializeForm has already disabled the controls, and only a successful load flips them
    ''' back, so after a failed load the form stays locked.
    ''' </summary>
    Private Sub bw_Loader_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bw_Loader.DoWork

        Dim objResult As objReturn

        'Get profile info
        objResult = doAPI_VerifyCredentials()

        'If result succeeded
        If objResult.iCode = 1 Then

            'Textboxes
            doSetTextboxValue(Me.txtName, sCU_Name)
            doSetTextboxValue(Me.txtURL, sCU_URL)
            doSetTextboxValue(Me.txtLocation, sCU_Location)
            doSetTextboxValue(Me.txtDescription, sCU_Desc)

            'Switch controls
            doSwitchControlsEnabled()

            'Display msg
            doUpdateStatus("就绪")

        Else

            'Warning
            MsgBox("获取当前个人资料设置失败，暂不能进行修改，请稍候再试。", MsgBoxStyle.Information, "提示")

            'Update status
            doUpdateStatus("获取资料失败")

        End If

    End Sub

    ''' <summary>
    ''' From a worker thread, the call is replayed on the UI thread with the same control and text.
    ''' </summary>
    Private Sub doSetTextboxValue(ByVal o As TextBox, ByVal s As String)

        If o.InvokeRequired Then
            Dim odl As New odl_SetTextboxValue(AddressOf doSetTextboxValue)
            Me.Invoke(odl, o, s)
        Else
            o.Text = s
        End If

    End Sub

    ''' <summary>
    ''' Disables the fields first and re-enables them at the end whether or not the update
    ''' succeeded, keeping the toggle calls paired.
    ''' </summary>
    Private Sub bw_Update_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bw_Update.DoWork

        Dim objResult As objReturn

        'Switch controls
        doSwitchControlsEnabled()

        'Update status
        doUpdateStatus("正在提交...")

        'Get result
        objResult = doAPI_UpdateProfile(doGetTextboxValue(Me.txtName), doGetTextboxValue(Me.txtLocation), doGetTextboxValue(Me.txtURL), doGetTextboxValue(Me.txtDescription))

        'If successful
        If objResult.iCode = 1 Then

            'Update status
            doUpdateStatus("修改成功！")

        Else

            'Warning
            MsgBox("修改失败，服务器返回：" & vbNewLine & objResult.sText, MsgBoxStyle.Exclamation, "错误")

            'Update status
            doUpdateStatus("修改失败")

        End If

        'Switch controls
        doSwitchControlsEnabled()

    End Sub

    Private Function doGetTextboxValue(ByVal o As TextBox) As String

        'Return the value of a textbox
        'Needs delegates because this could be invoked by bw

        If o.InvokeRequired Then

            'Use delegates
            Dim odl As New odl_GetTextboxValue(AddressOf doGetTextboxValue)
            ' Invoke takes its arguments as an Object array and returns Object, so the text is
            ' converted back with CStr.
            Return CStr(Me.Invoke(odl, {o}))

        Else

            'Return
            Return o.Text

        End If

    End Function

    'Declare delegate to switch control(s) enabled status
    Public Delegate Sub odl_SwitchControlsEnabled()

    'Declare delegate to update text
    Public Delegate Sub odl_SetTextboxValue(ByVal o As TextBox, ByVal s As String)

    'Declare delegate to read text
    Public Delegate Function odl_GetTextboxValue(ByVal o As TextBox) As String

End Class
