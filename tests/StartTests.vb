Imports System.Reflection

Public Class StartTests
    <Fact>
    Public Sub StartFormIsTheLoginWindowWithItsResources()
        Dim app As Object = prjFanhe2_SP.My.MyProject.Application
        Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        ' Invoking the framework's OnCreateMainForm hook and reading MainForm builds the program's
        ' start window without running the application loop.
        app.GetType().GetMethod("OnCreateMainForm", flags).Invoke(app, Nothing)
        Dim f As frmLogin = app.GetType().GetProperty("MainForm", flags Or BindingFlags.Public).GetValue(app)
        f.Show()
        ' Waits until the window is shown so its Load code has run before the asserts.
        UI.Pump(Function() f.Visible)
        Assert.Equal("饭盒 - 登录", f.Text)
        Assert.NotNull(f.Icon)
        Assert.NotNull(f.imgLoading.Image)
        Assert.Equal("就绪", f.lblStatus.Text)
        f.Dispose()
    End Sub
End Class
