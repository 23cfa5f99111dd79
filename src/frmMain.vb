''' <summary>
''' Main menu window: on load it fills a user-information panel from the shared values in modPublic,
''' lays out labels and a row of five function buttons, and sets tooltips and the status bar. Four
''' buttons hide this window and show another form, while the profile button opens a modal dialog.
''' Disposing this window ends the whole application.
''' </summary>
Public Class frmMain
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' All layout happens here, once, before first display; the layout uses current control
        ' sizes, so it must run after the designer has created the controls.
        Call Me.doInitializeForm()

    End Sub

    Private Sub frmMain_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Custom background drawing is delegated to the shared helper on every repaint.
        Call modPublic.doSYS_DrawWndBG(Me, e)

    End Sub

    ''' <summary>
    ''' End stops the whole process, so disposing the main window shuts down every other open form
    ''' too.
    ''' </summary>
    Private Sub frmMain_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        End

    End Sub

    Private Sub btnFunc_Backup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFunc_Backup.Click
        ' The window is hidden rather than closed, since closing would dispose it and trigger End
        ' above.
        Me.Hide()
        frmBackup.Show()
    End Sub

    Private Sub btnFunc_DataManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFunc_DataManage.Click
        Me.Hide()
        frmDataMan.Show()

    End Sub

    Private Sub btnFunc_FollowManage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFunc_FollowManage.Click
        Me.Hide()
        frmFollowMan.Show()

    End Sub

    Private Sub btnFunc_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFunc_Search.Click
        Me.Hide()
        frmSearch.Show()

    End Sub

    Private Sub btnFunc_Profile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFunc_Profile.Click
        ' Modal, so this window stays visible and blocks until the profile dialog closes.
        Call frmProfile.ShowDialog()

    End Sub

    Private Sub lblAPI_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAPI.Click
        Call modPublic.doSYS_ShowAPIInfo(Me.lblAPI)
    End Sub

    Private Sub doInitializeForm()
        Me.MaximizeBox = False
        Me.Icon = My.Resources.ico32

        ' The title gets the shared application version appended after " ver ".
        Me.Text = modPublic.doSYS_GenerateWndTitle("") & " ver " & modPublic.sSYS_AppVer

        '获取用户信息
        Me.imgUser_Avatar.Image = modPublic.oCU_AvatarImage
        Me.lblUser_Name.Text = modPublic.sCU_Name & "（" & modPublic.sCU_UID & "）"
        Me.lblUser_Fo.Text = modPublic.iCU_Fo
        Me.lblUser_Foer.Text = modPublic.iCU_Foer
        Me.lblUser_Status.Text = modPublic.iCU_Status
        Me.lblUser_RegDate.Text = modPublic.dCU_RegDate
        Me.lblUser_MsgFreq.Text = modPublic.iCU_StatusFreq & " 条/天"
        Me.lblUser_Fanli.Text = modPublic.iCU_Fanli & " 粒"
        Me.imgUser_Protected.Visible = modPublic.bCU_Locked

        Me.objToolTip.IsBalloon = True
        Me.objToolTip.SetToolTip(Me.lblUser_RegDate, "已注册" & modPublic.iCU_RegPeriod.ToString & "天")
        ' The frequency tooltip is added only when the registration date is earlier than the fixed
        ' cutoff.
        If modPublic.dCU_RegDate < DateTime.Parse("2009-06-08 00:00:00") Then Me.objToolTip.SetToolTip(Me.lblUser_MsgFreq, "注：由于您的注册日期早于2009年6月8日，故计算消息频率时已剔除维护的505天")
        Me.objToolTip.SetToolTip(Me.lblUser_Fanli, "饭粒是自太空饭否（一款优秀的Chrome插件，可显著增强饭否网页版使用体验）" & vbNewLine & "0.6.8起增加的一个娱乐性指数，通过一定的算法来描述用户在饭否的影响力")
        Me.objToolTip.SetToolTip(Me.imgUser_Protected, "当前登录用户为隐私保护（俗称加小锁）用户")

        '设定标题、标签的文本和位置
        Me.grpUserInfo.Text = "用户信息"

        With Me.imgUser_Avatar
            ' Vertically centres the avatar against the group box; e.g. group Top 10, Height 100,
            ' avatar Height 48 gives 10 + 26 = 36.
            .Top = Me.grpUserInfo.Top + (Me.grpUserInfo.Height - Me.imgUser_Avatar.Height) / 2
        End With
        Me.lblUser_Name.Top = Me.imgUser_Avatar.Top

        With Me.imgUser_Protected
            .Image = My.Resources.lock
            ' Places the lock icon 2 px right of the name label's end and 3 px above its top.
            .Left = Me.lblUser_Name.Left + Me.lblUser_Name.Width + 2
            .Top = Me.lblUser_Name.Top - 3
        End With

        ' Each caption row sits 10 px below the row above, and the value and second caption labels
        ' on that row share its Top.
        Me.lblCaption1.Top = Me.doReturnControlTop(Me.lblUser_Name, 10)
        Me.lblUser_Fo.Top = Me.lblCaption1.Top
        Me.lblCaption4.Top = Me.lblCaption1.Top
        Me.lblUser_RegDate.Top = Me.lblCaption1.Top

        Me.lblCaption2.Top = Me.doReturnControlTop(Me.lblCaption1, 10)
        Me.lblUser_Foer.Top = Me.lblCaption2.Top
        Me.lblCaption5.Top = Me.lblCaption2.Top
        Me.lblUser_MsgFreq.Top = Me.lblCaption2.Top

        Me.lblCaption3.Top = Me.doReturnControlTop(Me.lblCaption2, 10)
        Me.lblUser_Status.Top = Me.lblCaption3.Top
        Me.lblCaption6.Top = Me.lblCaption3.Top
        Me.lblUser_Fanli.Top = Me.lblCaption3.Top

        Me.btnFunc_Backup.Text = "数据备份"
        Me.btnFunc_DataManage.Text = "信息管理"
        Me.btnFunc_FollowManage.Text = "关注管理"
        Me.btnFunc_Search.Text = "消息搜索"
        Me.btnFunc_Profile.Text = "资料设定"

        Me.btnFunc_Backup.Left = 6
        ' Splits the form width, less 36 px of margins and gaps, into five equal widths; e.g.
        ' width 536 gives 100, so buttons start at 6, 111, 216, 321, 426.
        Me.btnFunc_Backup.Width = (Me.Width - 36) / 5

        ' Each call copies the previous button's width and places it 5 px to its right, so the
        ' order of these calls matters.
        Me.doSetFuncButtonWidthAndPos(Me.btnFunc_DataManage, Me.btnFunc_Backup)
        Me.doSetFuncButtonWidthAndPos(Me.btnFunc_FollowManage, Me.btnFunc_DataManage)
        Me.doSetFuncButtonWidthAndPos(Me.btnFunc_Search, Me.btnFunc_FollowManage)
        Me.doSetFuncButtonWidthAndPos(Me.btnFunc_Profile, Me.btnFunc_Search)

        '初始化statusbar
        Me.lblStatus_spring.Spring = True
        Me.lblStatus_spring.Text = ""
        Me.lblAPI.Text = modPublic.doSYS_GenerateAPIInfo

        'Turn all controls transparent
        Call modPublic.doSYS_MakeAllControls_Transparent(Me)
        ' Runs after the transparency pass so the status bar ends with its default back colour.
        Me.objStatusBar.ResetBackColor()

    End Sub

    Private Sub doSetFuncButtonWidthAndPos(ByVal btn As Button, ByVal btnPrev As Button)
        With btn
            .Width = btnPrev.Width
            .Left = btnPrev.Left + btnPrev.Width + 5
        End With

    End Sub

    Private Function doReturnControlTop(ByVal objPrev As Control, ByVal iOffset As Integer) As Integer
        ' Returns the Top just below objPrev plus the gap; e.g. Top 40, Height 13, offset 10 gives
        ' 63.
        Return objPrev.Top + objPrev.Height + iOffset

    End Function
End Class
