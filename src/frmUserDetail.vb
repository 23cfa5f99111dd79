' Shows a read-only detail window for one user, built entirely from the sub-items of a
' ListViewItem passed to the constructor and kept in lviData. On load, doInitializeForm lays out
' and fills the labels and check boxes from fixed sub-item positions, then starts a background
' worker that downloads the avatar from sub-item 10. The worker hands the image back to the UI
' thread through Invoke. The check-box handlers re-read the same sub-items, so the flags always
' mirror the passed-in row.
Imports Newtonsoft
Imports System.IO
Imports System.Net
Imports System.Net.Cache

Public Class frmUserDetail
    ''' <summary>
    ''' Row whose sub-items supply every displayed value: 1 ID, 2 name, 3 to 9 profile fields, 10
    ''' avatar URL, 11 website, 12 to 15 flags, 16 to 18 registration data.
    ''' </summary>
    Private lviData As ListViewItem

    Public Sub New(Optional ByVal o = Nothing)
        InitializeComponent()
        ' VB's Or evaluates both sides, which is harmless here because TypeOf on Nothing yields
        ' False.
        If o Is Nothing Or Not TypeOf o Is ListViewItem Then
            MsgBox("无效的传入参数，窗体无法显示", MsgBoxStyle.Exclamation, "用户详情页")
        Else
            lviData = o
        End If
    End Sub

    Private Sub frmUserDetail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call doInitializeForm()
    End Sub

    Private Sub frmUserDetail_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Call doSYS_DrawWndBG(Me, e)
    End Sub

    Private Sub lblValue1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblValue1.LinkClicked
        Process.Start("http://fanfou.com/" & lblValue1.Text)
    End Sub

    Private Sub lblValue9_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblValue9.LinkClicked
        Dim u As Uri = Nothing
        If Uri.TryCreate(lblValue9.Text.Trim(), UriKind.Absolute, u) AndAlso _
            (u.Scheme = Uri.UriSchemeHttp OrElse u.Scheme = Uri.UriSchemeHttps) Then
            Process.Start(u.AbsoluteUri)
        End If
    End Sub

    Private Sub lblValue10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblValue10.CheckedChanged
        ' Forces the box back to the row's value, so user clicks are undone. Setting Checked to
        ' the value it already has raises no further CheckedChanged, so this does not recurse.
        lblValue10.Checked = Not String.IsNullOrEmpty(lviData.SubItems(12).Text)
    End Sub

    Private Sub lblValue11_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblValue11.CheckedChanged
        lblValue11.Checked = Not String.IsNullOrEmpty(lviData.SubItems(13).Text)
    End Sub

    Private Sub lblValue12_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblValue12.CheckedChanged
        lblValue12.Checked = Not String.IsNullOrEmpty(lviData.SubItems(14).Text)
    End Sub

    Private Sub lblValue13_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblValue13.CheckedChanged
        lblValue13.Checked = Not String.IsNullOrEmpty(lviData.SubItems(15).Text)
    End Sub

    Private Sub doInitializeForm()
        Me.MaximizeBox = False
        Me.Icon = My.Resources.ico32
        Me.Text = "用户详情"

        Dim l As Label
        Dim ctl As Control

        With imgAvatar
            ' "/" yields a Double that is implicitly rounded to even when stored in Left. For
            ' example, (300 - 97) / 2 = 101.5 becomes 102.
            .Left = (Me.Width - .Width) / 2
            .Image = My.Resources.loading_avatar
        End With
        With lblName
            .Left = (Me.Width - .Width) / 2
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New System.Drawing.Font("Microsoft Yahei", 14)
        End With
        ' Only direct children of the form are visited, so labels inside containers keep their
        ' alignment.
        For Each ctl In Me.Controls
            If TypeOf ctl Is Label Then
                l = ctl
                If l.Name.Contains("lblCaption") Then l.TextAlign = ContentAlignment.MiddleRight
                If l.Name.Contains("lblValue") Then l.TextAlign = ContentAlignment.MiddleLeft
            End If
        Next
        lblName.Text = lviData.SubItems(2).Text
        '
        lblCaption1.Text = "ID："
        With lblValue1
            .LinkColor = Color.Blue
            .ActiveLinkColor = Color.Red
            .VisitedLinkColor = Color.Blue
            ' An empty ID becomes the placeholder text, which the link handler would then append
            ' to the profile URL.
            .Text = doTellStringEmpty(lviData.SubItems(1).Text, False)
        End With
        '
        lblCaption2.Text = "性别："
        lblValue2.Text = doTellStringEmpty(lviData.SubItems(3).Text, False)
        '
        lblCaption3.Text = "关注数："
        ' Counts are shown as stored, with a unit suffix appended, so "12" becomes "12 个".
        lblValue3.Text = lviData.SubItems(4).Text & " 个"
        '
        lblCaption4.Text = "关注者数："
        lblValue4.Text = lviData.SubItems(5).Text & " 个"
        '
        lblCaption5.Text = "消息数："
        lblValue5.Text = lviData.SubItems(6).Text & " 条"
        '
        lblCaption6.Text = "收藏数："
        lblValue6.Text = lviData.SubItems(7).Text & " 条"
        '
        lblCaption7.Text = "生日："
        ' Birthday is the only field that passes True, selecting the placeholder that also covers
        ' malformed values.
        lblValue7.Text = doTellStringEmpty(lviData.SubItems(8).Text, True)
        '
        lblCaption8.Text = "所在地："
        lblValue8.Text = doTellStringEmpty(lviData.SubItems(9).Text, False)
        '
        lblCaption9.Text = "个人网址："
        With lblValue9
            .LinkColor = Color.Blue
            .ActiveLinkColor = Color.Red
            .VisitedLinkColor = Color.Blue
            ' When the website is empty, the placeholder text fails the absolute-URI check in
            ' lblValue9_LinkClicked, so clicking opens nothing.
            .Text = doTellStringEmpty(lviData.SubItems(11).Text, False)
        End With
        '
        lblCaption10.Text = "我已关注："
        With lblValue10
            ' Clears the check box's own caption, since the matching lblCaption label carries the
            ' text.
            .Text = ""
            .Checked = Not String.IsNullOrEmpty(lviData.SubItems(12).Text)
        End With
        '
        lblCaption11.Text = "加小锁："
        With lblValue11
            .Text = ""
            .Checked = Not String.IsNullOrEmpty(lviData.SubItems(13).Text)
        End With
        '
        lblCaption12.Text = "已关注我："
        With lblValue12
            .Text = ""
            .Checked = Not String.IsNullOrEmpty(lviData.SubItems(14).Text)
        End With
        '
        lblCaption13.Text = "已拉黑："
        With lblValue13
            .Text = ""
            .Checked = Not String.IsNullOrEmpty(lviData.SubItems(15).Text)
        End With
        '
        lblCaption14.Text = "注册时间："
        lblValue14.Text = lviData.SubItems(16).Text
        '
        lblCaption15.Text = "已注册："
        lblValue15.Text = lviData.SubItems(17).Text & "天"
        '
        lblCaption16.Text = "消息频率："
        lblValue16.Text = lviData.SubItems(18).Text & "碗/天"
        '
        bw_LoadAvatar.RunWorkerAsync()

        Call doSYS_MakeAllControls_Transparent(Me)
    End Sub

    ''' <summary>
    ''' Returns s unchanged unless it is Nothing or empty. In that case it returns one of two
    ''' placeholders, chosen by bShowInvalid.
    ''' </summary>
    Private Function doTellStringEmpty(ByVal s As String, ByVal bShowInvalid As Boolean) As String
        If String.IsNullOrEmpty(s) Then
            If bShowInvalid Then
                Return "未填写或不规范"
            Else
                Return "未填写"
            End If
        Else
            Return s
        End If
    End Function

    ''' <summary>
    ''' Runs off the UI thread, so both image assignments go through imgAvatar.Invoke. Any failure,
    ''' whether a bad URL, a network error or undecodable bytes, falls through to the no_avatar
    ''' resource.
    ''' </summary>
    Private Sub bw_LoadAvatar_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw_LoadAvatar.DoWork
        Dim bDat() As Byte, ms As IO.MemoryStream, WC As WebClient = Nothing
        Try
            WC = New WebClient
            bDat = WC.DownloadData(lviData.SubItems(10).Text)
            ' ms is left open because an Image created by FromStream needs its stream for the
            ' image's lifetime.
            ms = New IO.MemoryStream(bDat)
            imgAvatar.Invoke(Sub() imgAvatar.Image = Image.FromStream(ms))
        Catch
            imgAvatar.Invoke(Sub() imgAvatar.Image = My.Resources.no_avatar)
        Finally
            ' WebClient is disposed whether the download succeeded or not.
            If WC IsNot Nothing Then WC.Dispose()
        End Try
    End Sub
End Class
