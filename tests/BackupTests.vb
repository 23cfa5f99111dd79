Imports System.IO
Imports System.Reflection
Imports System.Xml

''' <summary>
''' Tests of the backup window: backups of statuses, favorites and direct messages to XML, page
''' ranges, exports to TXT, XML, JSON and HTML, reading saved backups, and where backups are
''' written. The expected ids come from calling modAPI directly.
''' </summary>
Public Class BackupTests
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        Service.StopService()
    End Sub

    ''' <summary>
    ''' Maps each item of an objData list to its id text. A direct message (objFFPM) gives its
    ''' numeric lID, and any other item is read late-bound as sID, so either kind compares directly
    ''' with the id attributes of a backup file.
    ''' </summary>
    Private Shared Function Ids(o As Object) As String()
        Return CType(CType(o, modPublic.objData).oData, ArrayList).Cast(Of Object).Select(Function(s) If(TypeOf s Is modPublic.objFFPM, CStr(s.lID), CStr(s.sID))).ToArray()
    End Function

    ''' <summary>Runs 开始备份 on the form as it is set and returns the backup file it wrote.</summary>
    Private Shared Function Backup(f As frmBackup) As XmlDocument
        ' One form runs several backups within a test, so the wait must not end on the finished
        ' state a previous run left behind. It needs at least two more log lines than before the
        ' click, the button enabled again and the finished label.
        Dim n As Integer = f.lstStatus.Items.Count
        f.btnDoWork.PerformClick()
        UI.Pump(Function() f.lstStatus.Items.Count > n + 1 AndAlso f.btnDoWork.Enabled AndAlso f.lblOneLineStatus.Text = "操作完成")
        Dim x As New XmlDocument
        x.Load(LastOutput(f))
        Return x
    End Function

    Private Shared Function LastOutput(f As frmBackup) As String
        ' Reads the form's private sLastOutputFN by reflection; it stays empty when a run writes
        ' no file.
        Return GetType(frmBackup).GetField("sLastOutputFN", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
    End Function

    ''' <summary>导出数据 with the format given; each dialog that opens is answered with the next path.</summary>
    Private Shared Function Export(f As frmBackup, opt As RadioButton, mnu As ToolStripMenuItem, ParamArray answers() As Object) As String
        ' Reset comes first because the wait below ends at the first message recorded.
        UI.Reset()
        opt.Checked = True
        ' answers holds dialog and path pairs, registered before the click because the dialogs
        ' open during it. Exporting a saved backup needs two pairs: an open-file dialog, then a
        ' save or folder dialog.
        For i As Integer = 0 To answers.Length - 1 Step 2
            UI.AnswerFile(answers(i), answers(i + 1))
        Next
        mnu.PerformClick()
        UI.Pump(Function() UI.LastMessage() <> "")
        Return UI.LastMessage()
    End Function

    <Fact>
    Public Sub BacksUpEachTypeWholeWithOriginalsAndUsers()
        Service.SignIn()
        Dim f As New frmBackup
        f.Show()
        Dim x As XmlDocument = Backup(f)
        ' The file is named after the account, the data type and the range, and it is written
        ' beside the program's assembly, not in the working folder.
        Assert.Matches("fanhe_tester_\d{14}_status_all\.xml$", LastOutput(f))
        Assert.Equal(Path.GetDirectoryName(GetType(frmBackup).Assembly.Location), Path.GetDirectoryName(LastOutput(f)))
        ' With the default whole range, the backup must hold pages one and two of 60 in the order
        ' the service returns them.
        Dim expected As String() = Ids(modAPI.doAPI_LoadStatus("tester", 60, 1)).Concat(Ids(modAPI.doAPI_LoadStatus("tester", 60, 2))).ToArray()
        Assert.Equal(expected, x.SelectNodes("/data/statuses/status/@id").Cast(Of XmlNode).Select(Function(n) n.Value).ToArray())
        ' The first reply found must carry a copy of the status it answers, matched by id, and the
        ' first repost must likewise carry its original.
        Dim irt As XmlNode = x.SelectSingleNode("/data/statuses/status[in_reply_to]")
        Assert.Equal(irt.SelectSingleNode("in_reply_to/@id").Value, irt.SelectSingleNode("in_reply_to_data/@id").Value)
        Dim rp As XmlNode = x.SelectSingleNode("/data/statuses/status[repost]")
        Assert.Equal(rp.SelectSingleNode("repost/@id").Value, rp.SelectSingleNode("repost_data/@id").Value)
        Assert.NotEqual("", x.SelectSingleNode("/data/statuses/status/attachimg/@data").Value)
        ' The users are sorted because their order in the file is not part of the check, and every
        ' user must have avatar data.
        Assert.Equal({"alice", "bob", "tester"}, x.SelectNodes("/data/users/user/@id").Cast(Of XmlNode).Select(Function(n) n.Value).OrderBy(Function(s) s).ToArray())
        Assert.All(x.SelectNodes("/data/users/user/@avatar_data").Cast(Of XmlNode), Sub(n) Assert.NotEqual("", n.Value))
        Assert.Equal("tester", x.SelectSingleNode("/data/baseuser/profile/@uid").Value)
        Assert.Contains(f.lstStatus.Items.Cast(Of String), Function(s) s.EndsWith("操作完成"))

        f.optDataType_Fav.Checked = True
        x = Backup(f)
        Assert.Equal(Ids(modAPI.doAPI_LoadFavorites("tester", 60, 1)), x.SelectNodes("/data/statuses/status/@id").Cast(Of XmlNode).Select(Function(n) n.Value).ToArray())
        Assert.Equal("fav", x.SelectSingleNode("/data/@type").Value)

        f.optDataType_PM_Inbox.Checked = True
        x = Backup(f)
        Assert.Equal(Ids(modAPI.doAPI_LoadPM(True, 60, 1)), x.SelectNodes("/data/dms/dm/@id").Cast(Of XmlNode).Select(Function(n) n.Value).ToArray())

        f.optDataType_PM_Outbox.Checked = True
        x = Backup(f)
        Assert.Equal(Ids(modAPI.doAPI_LoadPM(False, 60, 1)), x.SelectNodes("/data/dms/dm/@id").Cast(Of XmlNode).Select(Function(n) n.Value).ToArray())
        ' In the outbox backup, the message with id 2 records message 1 as the one it replies to.
        Assert.Equal("1", x.SelectSingleNode("/data/dms/dm[@id='2']/irt/@id").Value)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub PageRangeStartsInsideABigPageAndOptionsLeaveOutOriginals()
        Service.SignIn()
        Dim f As New frmBackup
        f.Show()
        ' Pages here hold 20 statuses. Page 2 starts at index (2 - 1) × 20 = 20 and two pages give
        ' 40, so the whole range lies within the first fetch of 60, at items 20 to 59.
        f.optRange_Page.Checked = True
        f.txtRange_From.Value = 2
        f.txtRange_To.Value = 3
        f.optSettings_DownloadIRTOriginal.Checked = False
        f.optSettings_DownloadRepostOriginal.Checked = False
        Dim x As XmlDocument = Backup(f)
        Assert.Matches("_status_p2-3\.xml$", LastOutput(f))
        Dim all As String() = Ids(modAPI.doAPI_LoadStatus("tester", 60, 1))
        Assert.Equal(all.Skip(20).Take(40).ToArray(), x.SelectNodes("/data/statuses/status/@id").Cast(Of XmlNode).Select(Function(n) n.Value).ToArray())
        ' With both original downloads off, replies still name what they answer, but no
        ' in_reply_to_data or repost_data copies are written.
        Assert.NotNull(x.SelectSingleNode("//in_reply_to"))
        Assert.Null(x.SelectSingleNode("//in_reply_to_data | //repost_data"))

        ' Pages 3 to 4 of 20 start at index 40 of the first 60 and go on into the second.
        f.txtRange_To.Value = 4
        f.txtRange_From.Value = 3
        x = Backup(f)
        ' Skip(40) leaves the last 20 items of the first fetch, and the second fetch supplies the
        ' other 20 that Take(40) keeps.
        Dim expected As String() = all.Skip(40).Concat(Ids(modAPI.doAPI_LoadStatus("tester", 60, 2))).Take(40).ToArray()
        Assert.Equal(expected, x.SelectNodes("/data/statuses/status/@id").Cast(Of XmlNode).Select(Function(n) n.Value).ToArray())
        f.Dispose()
    End Sub

    <Fact>
    Public Sub NothingToBackUpSaysSo()
        Service.Start()
        ' Signs in as a different account through modAPI. Its backup finds nothing, logs that and
        ' writes no file, so the last output name stays empty.
        Assert.Equal(1, modAPI.doAPI_XAuth("fan01", "fan123").iCode)
        Assert.Equal(1, modAPI.doAPI_VerifyCredentials().iCode)
        Dim f As New frmBackup
        f.Show()
        f.btnDoWork.PerformClick()
        UI.Pump(Function() f.btnDoWork.Enabled AndAlso f.lblOneLineStatus.Text = "操作完成")
        Assert.Contains(f.lstStatus.Items.Cast(Of String), Function(s) s.EndsWith("没有可以备份的数据"))
        Assert.Equal("", LastOutput(f))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub ExportsTxtHtmlXmlAndJson()
        Service.SignIn()
        ' A new temp folder for each run, so that the Single() calls on the HTML output find
        ' exactly one subfolder.
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "fanhe-export-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sDir)
        Dim sLog As String = Path.Combine(sDir, "explorer.log")
        ' After the HTML export, the file named by EXPLORER_LOG is expected to appear and to hold
        ' the output folder's path; the test waits for it further down.
        Environment.SetEnvironmentVariable("EXPLORER_LOG", sLog)
        Dim f As New frmBackup
        f.Show()
        Backup(f)
        Dim sStatusBackup As String = LastOutput(f)

        Assert.StartsWith("导出成功", Export(f, f.optExport_TXT, f.mnuExport_ExportCurrent, f.cmdSaveFile, sDir & "/s.txt"))
        Dim sText As String = File.ReadAllText(sDir & "/s.txt")
        Assert.Contains("测试员（tester）的饭否消息备份", sText)
        Assert.Contains("第70条消息：今天说说音乐", sText)
        Assert.Contains("原消息：", sText)

        Assert.StartsWith("导出成功", Export(f, f.optExport_XML, f.mnuExport_ExportCurrent, f.cmdSaveFile, sDir & "/s.xml"))
        ' The XML export must be the backup file's text unchanged.
        Assert.Equal(File.ReadAllText(LastOutput(f)), File.ReadAllText(sDir & "/s.xml"))

        Assert.StartsWith("导出成功", Export(f, f.optExport_JSON, f.mnuExport_ExportCurrent, f.cmdSaveFile, sDir & "/s.json"))
        Dim j = Newtonsoft.Json.Linq.JObject.Parse(File.ReadAllText(sDir & "/s.json"))
        Assert.Equal(70, j("data")("statuses")("status").Count())

        Assert.StartsWith("备份完成", Export(f, f.optExport_HTML, f.mnuExport_ExportCurrent, f.cmdFolder, sDir))
        ' The HTML export goes into one new subfolder named after the account inside the chosen
        ' folder, with styles, scripts and images copied beside the pages.
        Dim sOut As String = Directory.GetDirectories(sDir, "tester-*").Single()
        Assert.Contains("第70条消息", File.ReadAllText(sOut & "/p1.html"))
        For Each sFile In {"css/style.css", "css/jquery.fancybox.css", "css/fancybox_overlay.png", "js/js.js", "js/jquery.fancybox.pack.js", "js/jquery-1.11.1.min.js", "images/tester.jpg", "images/alice.jpg", "images/_bg.jpg"}
            Assert.True(File.Exists(sOut & "/" & sFile), sFile)
        Next
        Assert.Contains("triggerIRTbox", File.ReadAllText(sOut & "/js/js.js"))
        Assert.Contains("$.fn.LoadImage", File.ReadAllText(sOut & "/js/js.js"))
        Assert.Contains("irtbox", File.ReadAllText(sOut & "/p1.html"))
        UI.Pump(Function() File.Exists(sLog))
        Assert.Equal(sOut, File.ReadAllText(sLog).Trim())

        ' A DM backup exports too.
        f.optDataType_PM_Outbox.Checked = True
        Backup(f)
        Assert.StartsWith("导出成功", Export(f, f.optExport_TXT, f.mnuExport_ExportCurrent, f.cmdSaveFile, sDir & "/dm.txt"))
        Assert.Contains("测试员（tester）＞＞爱丽丝（alice）", File.ReadAllText(sDir & "/dm.txt"))
        Assert.Contains("回复原消息：你好，最近怎么样？", File.ReadAllText(sDir & "/dm.txt"))
        Assert.StartsWith("备份完成", Export(f, f.optExport_HTML, f.mnuExport_ExportCurrent, f.cmdFolder, sDir & "/dm"))
        Assert.Contains("挺好的，谢谢！", File.ReadAllText(Directory.GetDirectories(sDir & "/dm").Single() & "/p1.html"))

        ' After that backup, 导出已保存的备份 still asks for the file: here the status backup, exported
        ' with both 导出…源消息 options off, so the originals give way to the plain reply/repost line.
        f.optSettings_ExportIRTOriginal.Checked = False
        f.optSettings_ExportRepostOriginal.Checked = False
        ' Two dialog answers are given here: the saved backup to open, then the file to write.
        Assert.StartsWith("导出成功", Export(f, f.optExport_TXT, f.mnuExport_ExportSaved, f.cmdOpenFile, sStatusBackup, f.cmdSaveFile, sDir & "/off.txt"))
        sText = File.ReadAllText(sDir & "/off.txt")
        Assert.Contains("测试员（tester）的饭否消息备份", sText)
        Assert.Contains("的回复", sText)
        Assert.Contains("转自", sText)
        Assert.DoesNotContain("原消息：", sText)
        Assert.DoesNotContain("原始消息：", sText)
        Assert.StartsWith("备份完成", Export(f, f.optExport_HTML, f.mnuExport_ExportSaved, f.cmdOpenFile, sStatusBackup, f.cmdFolder, sDir & "/off"))
        Dim sPage As String = File.ReadAllText(Directory.GetDirectories(sDir & "/off").Single() & "/p1.html")
        Assert.Contains("的回复", sPage)
        Assert.Contains("转发自", sPage)
        Assert.DoesNotContain("irtbox", sPage)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub SavedBackupsAreReadAndInvalidItemsLeftOut()
        Service.SignIn()
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "fanhe-saved-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sDir)
        File.WriteAllText(sDir & "/bad.xml", "this is no backup")
        Dim f As New frmBackup
        f.Show()
        ' A file that is not XML makes the export report an XML load error.
        Assert.StartsWith("载入XML文件时发生错误", Export(f, f.optExport_TXT, f.mnuExport_ExportSaved, f.cmdOpenFile, sDir & "/bad.xml", f.cmdSaveFile, sDir & "/bad.txt"))

        ' A saved backup with an empty status: left out of the pages only while the option is on.
        Dim sSaved As String = sDir & "/saved.xml"
        ' A hand-made backup in which status s-2 has empty content and a source used nowhere else,
        ' so that source text shows whether s-2 reached the page.
        File.WriteAllText(sSaved, "<?xml version=""1.0"" encoding=""UTF-8""?><data type=""status"" backuptime=""2025-01-01 00:00:00""><statuses>" &
            "<status id=""s-1"" rawid=""1"" fav=""False"" sender=""tester""><created_at>2025-01-01 08:00:00</created_at><content>有内容 &lt;b&gt;标签&lt;/b&gt;</content><source>网页</source></status>" &
            "<status id=""s-2"" rawid=""2"" fav=""False"" sender=""tester""><created_at>2025-01-02 08:00:00</created_at><content></content><source>幽灵来源</source></status>" &
            "</statuses><users /><baseuser><profile uid=""tester"" uname=""测试员"" /><created_at>2010-03-01 16:00:00</created_at><statistics fo=""3"" foer=""65"" status=""70"" fav=""8"" />" &
            "<avatar></avatar><decoset bgimage="""" bgdata="""" bg=""#fff"" text=""#000"" link=""#00f"" sidefill=""#eee"" sideborder=""#ccc"" isbgtiled=""False"" /></baseuser></data>")
        For Each bInvalid As Boolean In {True, False}
            f.optSettings_DoNotExportInvalid.Checked = bInvalid
            ' Each pass gets its own output folder because its page is found with Single() over
            ' the subfolders.
            Dim sOut As String = sDir & "/" & bInvalid.ToString()
            Directory.CreateDirectory(sOut)
            Assert.StartsWith("备份完成", Export(f, f.optExport_HTML, f.mnuExport_ExportSaved, f.cmdOpenFile, sSaved, f.cmdFolder, sOut))
            Dim sPage As String = File.ReadAllText(Directory.GetDirectories(sOut).Single() & "/p1.html")
            ' The escaped tag in the content must stay escaped in the page, not turn into markup.
            Assert.Contains("有内容 &lt;b&gt;标签&lt;/b&gt;", sPage)
            ' The empty status appears only while the option to skip invalid items is off.
            Assert.Equal(Not bInvalid, sPage.Contains("幽灵来源"))
        Next
        f.Dispose()
    End Sub

    <Fact>
    Public Sub BackupsGoBesideTheProgramFromAnyWorkingFolder()
        Dim sHere As String = Environment.CurrentDirectory
        ' The working folder is moved to the temp folder for this check and restored in Finally.
        Environment.CurrentDirectory = Path.GetTempPath()
        ' A domain of its own, so that the program's settings are read afresh from this folder.
        Dim d As AppDomain = AppDomain.CreateDomain("elsewhere", Nothing, AppDomain.CurrentDomain.SetupInformation)
        Try
            d.DoCallBack(AddressOf ReadAppPath)
            ' The path must be the assembly's folder with a trailing backslash, whatever the
            ' working folder is.
            Assert.Equal(Path.GetDirectoryName(GetType(frmBackup).Assembly.Location) & "\", d.GetData("path"))
        Finally
            AppDomain.Unload(d)
            Environment.CurrentDirectory = sHere
        End Try
    End Sub

    Private Shared Sub ReadAppPath()
        ' Runs inside the new domain and hands the value back through that domain's data slot,
        ' which the test reads with GetData.
        AppDomain.CurrentDomain.SetData("path", modPublic.sSYS_AppPath)
    End Sub
End Class
