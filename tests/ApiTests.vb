Public Class ApiTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Service.StopService()
    End Sub

    <Fact>
    Public Sub SearchTermsReachTheServiceIntact()
        Service.SignIn()
        Dim o As modPublic.objData = modAPI.doAPI_SearchPublicTimeLine("天气 ""说说天气"" -第8条")
        Dim texts = CType(o.oData, ArrayList).Cast(Of modPublic.objFFStatus).Select(Function(s) s.sContent).ToList()
        Assert.Equal(6, texts.Count)
        Assert.All(texts, Sub(t) Assert.Contains("说说天气", t))
        Assert.DoesNotContain("第8条消息：今天说说天气", texts)
        ' An ampersand, plus and percent sign go out and come back as written.
        Assert.Equal(1, modAPI.doAPI_PostStatus("咖啡&茶 1+1=2 100%").iCode)
        o = modAPI.doAPI_SearchPublicTimeLine("咖啡&茶")
        Assert.Equal({"咖啡&amp;茶 1+1=2 100%"}, CType(o.oData, ArrayList).Cast(Of modPublic.objFFStatus).Select(Function(s) s.sContent))
    End Sub

    <Fact>
    Public Sub ResultCodesOfTheService()
        Service.SignIn()
        ' The service's refusal comes back with code 0 and its own text.
        Dim r As modPublic.objReturn = modAPI.doAPI_DeleteStatus("s-3e9")
        Assert.Equal(0, r.iCode)
        Assert.Equal("不能删除别人的消息", r.sText)
        ' An empty page is -5.
        Assert.Equal(-5, CType(modAPI.doAPI_LoadStatus("tester", 60, 3), modPublic.objReturn).iCode)
        ' A page of statuses, newest first, with the time in the program's zone (UTC+8).
        Dim l As ArrayList = CType(modAPI.doAPI_LoadStatus("tester", 60, 2), modPublic.objData).oData
        Assert.Equal(10, l.Count)
        Dim s As modPublic.objFFStatus = CType(modAPI.doAPI_LoadStatus("tester", 1, 1), modPublic.objData).oData(0)
        Assert.Equal(New Date(2025, 2, 18, 18, 6, 0), s.dCreatedAt)
        Assert.Equal(1086L, s.lRawID)
    End Sub

    <Fact>
    Public Sub SpentQuotaGivesMinusThree()
        Service.SignIn(2)
        Assert.Equal(1, modAPI.doAPI_VerifyCredentials().iCode)
        Assert.Equal(-3, modAPI.doAPI_VerifyCredentials().iCode)
        Assert.Equal(0, modPublic.iOA_APIRem)
    End Sub
End Class
