''' <summary>
''' xUnit tests that drive the program's sign-in, profile and tool windows against the service stub.
''' xUnit makes a new instance for each test and disposes it afterwards, so the service is stopped
''' after every test.
''' </summary>
Public Class AccountTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Service.StopService()
    End Sub

    <Fact>
    Public Sub SignInOpensTheMainWindowWithTheAccountsFigures()
        Service.Start()
        UI.Reset()
        Dim f As New frmLogin
        f.Show()
        f.btnLogin.PerformClick()
        ' An incomplete form is rejected at once, so this check needs no wait.
        Assert.Equal("请输入完整的登录信息！", f.lblStatus.Text)

        f.txtLogin_Usr.Text = "tester"
        f.txtLogin_Pwd.Text = "wrong"
        f.btnLogin.PerformClick()
        UI.Pump(Function() UI.LastMessage() <> "" AndAlso f.btnLogin.Enabled)
        Assert.Contains("密码错误", UI.LastMessage())
        Assert.Equal("登录失败", f.lblStatus.Text)

        f.txtLogin_Pwd.Text = "secret123"
        f.btnLogin.PerformClick()
        UI.Pump(Function() f.IsDisposed AndAlso Global.prjFanhe2_SP.My.MyProject.Forms.frmMain.Visible)
        Dim m As frmMain = Global.prjFanhe2_SP.My.MyProject.Forms.frmMain
        Assert.Equal("测试员（tester）", m.lblUser_Name.Text)
        Assert.Equal({"3", "65", "70"}, {m.lblUser_Fo.Text, m.lblUser_Foer.Text, m.lblUser_Status.Text})
        ' The expected text is built with CDate and ToString, so the check does not depend on the
        ' machine's date format.
        Assert.Equal(CDate("2010-03-01 16:00:00").ToString(), m.lblUser_RegDate.Text)
        Assert.Equal(modPublic.iCU_StatusFreq & " 条/天", m.lblUser_MsgFreq.Text)
        Assert.Equal(modPublic.iCU_Fanli & " 粒", m.lblUser_Fanli.Text)
        Assert.True(modPublic.iCU_Fanli > 0)

        ' Job 3: the quota box from the status bar label.
        UI.Reset()
        m.lblAPI.PerformClick()
        ' Only the used count may vary, because the calls made before this one have spent quota.
        Assert.Matches("^API余额：\d+/1500", UI.LastMessage())
        Assert.Matches("^API \[\d+ / 1500\]$", m.lblAPI.Text)
        m.Hide()
    End Sub

    <Fact>
    Public Sub ProfileLoadsAndSubmitsTheFourFields()
        Service.SignIn()
        ' With this on, WinForms throws when a control is touched from a thread other than the one
        ' that created it, so the form's background work must marshal its updates. It is a shared
        ' setting, so it is turned off again before the asserts.
        Control.CheckForIllegalCrossThreadCalls = True
        Dim f As New frmProfile
        f.Show()
        UI.Pump(Function() f.lblStatus.Text = "就绪")
        Assert.Equal({"测试员", "上海", "http://example.com/tester", "饭盒的测试账号"}, {f.txtName.Text, f.txtLocation.Text, f.txtURL.Text, f.txtDescription.Text})
        f.txtName.Text = "新名字"
        f.txtLocation.Text = "杭州 西湖"
        f.txtURL.Text = "http://example.org/me"
        ' An ampersand, a percent sign and a plus mean something in a form body, so this checks
        ' that the value is encoded on the way out and read back unchanged.
        f.txtDescription.Text = "新的简介 & 100% 1+1"
        f.btnSubmit.PerformClick()
        UI.Pump(Function() f.lblStatus.Text = "修改成功！" AndAlso f.btnSubmit.Enabled)
        f.Dispose()
        Control.CheckForIllegalCrossThreadCalls = False
        Assert.Equal(1, modAPI.doAPI_VerifyCredentials().iCode)
        Assert.Equal({"新名字", "杭州 西湖", "http://example.org/me", "新的简介 & 100% 1+1"}, {modPublic.sCU_Name, modPublic.sCU_Location, modPublic.sCU_URL, modPublic.sCU_Desc})
    End Sub

    <Fact>
    Public Sub ToolWindowsOpenFromTheMainWindowAndCloseBackToIt()
        Service.SignIn()
        UI.Reset()
        Dim m As frmMain = Global.prjFanhe2_SP.My.MyProject.Forms.frmMain
        m.Show()
        m.btnFunc_DataManage.PerformClick()
        Dim d As frmDataMan = Global.prjFanhe2_SP.My.MyProject.Forms.frmDataMan
        Assert.False(m.Visible)
        Assert.True(d.Visible)
        ' Refused while its work runs.
        Dim fWorking = GetType(frmDataMan).GetField("bIsWorking", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' Sets the form's private busy flag by reflection, so that Close takes the refusal path
        ' without real work running.
        fWorking.SetValue(d, True)
        d.Close()
        UI.Pump(Function() UI.LastMessage() <> "")
        Assert.StartsWith("正在进行操作", UI.LastMessage())
        Assert.True(d.Visible)
        fWorking.SetValue(d, False)
        d.Close()
        Assert.True(d.IsDisposed)
        Assert.True(m.Visible)
        m.Hide()
    End Sub
End Class
