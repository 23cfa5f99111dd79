' Stand-in for the micro-blogging service that src/modAPI.vb talks to (see ../../../shared/API.md
' and the README). It is not the service: a small HTTP server on this machine that keeps its state
' in memory, seeded at start from seed.xml beside it, and answers every call that modAPI makes by
' computing the reply from that state. The program reaches it as its HTTP proxy (http_proxy).
' Usage: mono ServiceStub.exe <port> [hourly limit]
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Every reply is computed on one thread from the module-level collections that Main fills from the
''' seed, with Me_ set from the request's token before the call is counted against that user's
''' hourly limit. Unlike a real OAuth 1.0 provider, the stub never checks a signature, nonce or
''' timestamp: it accepts any request whose oauth_token it issued earlier through
''' oauth/access_token, so the token secret it returns is kept nowhere.
''' </summary>
Module Program
    Class User
        Public Id, Name, Password, Location, Gender, Birthday, Description, Url As String
        Public IsProtected As Boolean
        Public Created As Date
    End Class
    Class Status
        Public Id, UserId, Text, Source, ReplyTo, RepostOf As String
        Public RawId As Long
        Public Created As Date
        Public Photo As Boolean
    End Class
    Class Message
        Public Id As Long
        Public FromId, ToId, Text, ReplyTo As String
        Public Created As Date
    End Class

    ReadOnly Users As New Dictionary(Of String, User)
    ReadOnly Statuses As New List(Of Status)
    ReadOnly Messages As New List(Of Message)
    ReadOnly Favs As New List(Of String())          ' {user, status}, newest first
    ReadOnly Follows As New HashSet(Of String)      ' "a>b": a follows b
    ReadOnly Blocks As New HashSet(Of String)       ' "a>b": a blocks b
    ReadOnly Requests As New List(Of String())      ' {from, to}: from asks to follow to
    ReadOnly Tokens As New Dictionary(Of String, String)
    ReadOnly Hits As New Dictionary(Of String, Integer)
    Dim HourlyLimit As Integer
    Dim LastRawId, LastMessageId As Long        ' ids are never given twice, deleted ones included
    Dim ResetAt As Date
    Dim Me_ As User

    Const Img As String = "http://img.fanfou.com/"

    Sub Main(args As String())
        Dim seed As XElement = XElement.Load(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "seed.xml"))
        HourlyLimit = If(args.Length > 1, CInt(args(1)), CInt(seed.@limit))
        For Each x In seed.<user>
            Users(x.@id) = New User With {.Id = x.@id, .Name = x.@name, .Password = x.@password, .Location = x.@location,
                .Gender = x.@gender, .Birthday = x.@birthday, .Description = x.@description, .Url = x.@url,
                .IsProtected = x.@protected = "true", .Created = Date.Parse(x.@created)}
        Next
        For Each x In seed.<status>
            Statuses.Add(New Status With {.RawId = CLng(x.@rawid), .Id = "s-" & Hex(CLng(x.@rawid)).ToLower(), .UserId = x.@user,
                .Text = x.Value, .Source = x.@source, .Created = Date.Parse(x.@at), .Photo = x.@photo = "true",
                .ReplyTo = x.@reply, .RepostOf = x.@repost})
        Next
        For Each x In seed.<dm>
            Messages.Add(New Message With {.Id = CLng(x.@id), .FromId = x.@from, .ToId = x.@to, .Text = x.Value,
                .Created = Date.Parse(x.@at), .ReplyTo = x.@reply})
        Next
        LastRawId = Statuses.Max(Function(x) x.RawId)
        LastMessageId = Messages.Max(Function(x) x.Id)
        For Each x In seed.<fav> : Favs.Add({x.@user, x.@status}) : Next
        For Each x In seed.<follow> : Follows.Add(x.@from & ">" & x.@to) : Next
        For Each x In seed.<block> : Blocks.Add(x.@from & ">" & x.@to) : Next
        For Each x In seed.<request> : Requests.Add({x.@from, x.@to}) : Next

        Dim listener As New HttpListener
        ' Requests arrive as a proxy's, with the service's host in the URL, so any host is taken.
        listener.Prefixes.Add("http://*:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("ServiceStub listening on port " & args(0))
        Do
            Dim ctx As HttpListenerContext = listener.GetContext()
            Dim iCode As Integer = 200, sType As String = "text/xml; charset=utf-8", aBody() As Byte
            Try
                Dim reply As Object = Handle(ctx.Request)
                If TypeOf reply Is Byte() Then
                    aBody = reply : sType = "image/png"
                Else
                    aBody = Encoding.UTF8.GetBytes(If(TypeOf reply Is XElement, "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbLf, "") & reply.ToString())
                    If TypeOf reply Is String Then sType = "text/plain; charset=utf-8"
                End If
            Catch ex As ServiceError
                iCode = ex.Code
                aBody = Encoding.UTF8.GetBytes(<hash><request><%= ctx.Request.Url.AbsolutePath %></request><error><%= ex.Message %></error></hash>.ToString())
            End Try
            ctx.Response.KeepAlive = False
            ctx.Response.StatusCode = iCode
            ctx.Response.ContentType = sType
            ctx.Response.ProtocolVersion = HttpVersion.Version10
            ctx.Response.OutputStream.Write(aBody, 0, aBody.Length)
            ctx.Response.Close()
        Loop
    End Sub

    Class ServiceError
        Inherits Exception
        Public Code As Integer
        Sub New(iCode As Integer, sMessage As String)
            MyBase.New(sMessage)
            Code = iCode
        End Sub
    End Class

    Function Fail(iCode As Integer, sMessage As String) As Exception
        Return New ServiceError(iCode, sMessage)
    End Function

    ''' <summary>Query, form body and header values all arrive URL-encoded.</summary>
    Function ParseParams(s As String) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)
        For Each sPair In s.Split("&"c).Where(Function(p) p.Contains("="))
            Dim k = sPair.Substring(0, sPair.IndexOf("=")), v = sPair.Substring(sPair.IndexOf("=") + 1)
            d(k) = Uri.UnescapeDataString(v)
        Next
        Return d
    End Function

    Function Handle(req As HttpListenerRequest) As Object
        Dim sPath As String = req.Url.AbsolutePath.TrimStart("/"c)
        Dim sQuery As String = If(req.RawUrl.Contains("?"), req.RawUrl.Substring(req.RawUrl.IndexOf("?") + 1), "")
        Dim q = ParseParams(sQuery)
        If req.HttpMethod = "POST" Then
            For Each kv In ParseParams(New IO.StreamReader(req.InputStream, Encoding.UTF8).ReadToEnd()) : q(kv.Key) = kv.Value : Next
        End If
        Dim h = ParseParams(Regex.Replace(If(req.Headers("Authorization"), ""), "^OAuth ", "").Replace(",", "&"))

        If req.Url.Host.StartsWith("img.") Then
            Dim m As Match = Regex.Match(sPath, "^(?:(?:s0|l0)/(?<user>[^/]+)|photo/(?<status>s-[0-9a-f]+))\.jpg$|^bg\.png$")
            If Not m.Success OrElse (m.Groups("user").Success AndAlso Not Users.ContainsKey(m.Groups("user").Value)) OrElse
               (m.Groups("status").Success AndAlso Not Statuses.Any(Function(x) x.Photo AndAlso x.Id = m.Groups("status").Value)) Then Throw Fail(404, "没有这个图片")
            Return IO.File.ReadAllBytes(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "image.png"))
        End If
        If sPath = "oauth/access_token" Then
            Dim u As User = Nothing
            If Not Users.TryGetValue(If(h.GetValueOrDefault("x_auth_username"), ""), u) OrElse u.Password <> h.GetValueOrDefault("x_auth_password") Then
                Throw Fail(401, "用户名或密码错误")
            End If
            Dim sToken As String = Guid.NewGuid().ToString("N")
            Tokens(sToken) = u.Id
            Return "oauth_token=" & sToken & "&oauth_token_secret=" & Guid.NewGuid().ToString("N")
        End If
        If Not Tokens.ContainsKey(If(h.GetValueOrDefault("oauth_token"), "")) Then Throw Fail(401, "身份验证失败")
        Me_ = Users(Tokens(h("oauth_token")))

        If Now.ToUniversalTime() >= ResetAt Then
            Hits.Clear()
            ResetAt = Now.ToUniversalTime().Date.AddHours(Now.ToUniversalTime().Hour + 1)
        End If
        Dim iUsed As Integer = Hits.GetValueOrDefault(Me_.Id)
        If sPath = "account/rate_limit_status.xml" Then
            Return <hash><remaining_hits><%= HourlyLimit - iUsed %></remaining_hits><hourly_limit><%= HourlyLimit %></hourly_limit>
                       <reset_time_in_seconds><%= CLng((ResetAt - New Date(1970, 1, 1)).TotalSeconds) %></reset_time_in_seconds></hash>
        End If
        If iUsed >= HourlyLimit Then Throw Fail(400, "API调用次数超过限制")
        Hits(Me_.Id) = iUsed + 1

        Dim iCount As Integer = Math.Min(60, If(q.ContainsKey("count") AndAlso CInt(q("count")) > 0, CInt(q("count")), 20))
        Dim iPage As Integer = If(q.ContainsKey("page") AndAlso CInt(q("page")) > 0, CInt(q("page")), 1)
        Select Case sPath
            Case "account/verify_credentials.xml"
                Return UserXml(Me_)
            Case "account/update_profile.xml"
                If q.ContainsKey("name") Then Me_.Name = q("name")
                If q.ContainsKey("location") Then Me_.Location = q("location")
                If q.ContainsKey("url") Then Me_.Url = q("url")
                If q.ContainsKey("description") Then Me_.Description = q("description")
                Return UserXml(Me_)
            Case "statuses/user_timeline.xml"
                Dim u As User = VisibleUser(q.GetValueOrDefault("id"))
                Return StatusList(Statuses.Where(Function(s) s.UserId = u.Id).OrderByDescending(Function(s) s.RawId), iCount, iPage)
            Case "statuses/show.xml"
                Return StatusXml(FindStatus(q.GetValueOrDefault("id")))
            Case "statuses/update.xml"
                Dim s As New Status With {.RawId = LastRawId + 1, .UserId = Me_.Id, .Text = q.GetValueOrDefault("status"),
                    .Source = "API", .Created = Now.ToUniversalTime(), .ReplyTo = q.GetValueOrDefault("in_reply_to_status_id"), .RepostOf = q.GetValueOrDefault("repost_status_id")}
                If String.IsNullOrEmpty(s.Text) Then Throw Fail(400, "消息内容不能为空")
                If Not String.IsNullOrEmpty(s.ReplyTo) Then FindStatus(s.ReplyTo)
                If Not String.IsNullOrEmpty(s.RepostOf) Then FindStatus(s.RepostOf)
                s.Id = "s-" & Hex(s.RawId).ToLower()
                LastRawId = s.RawId
                Statuses.Add(s)
                Return StatusXml(s)
            Case "statuses/destroy.xml"
                Dim s As Status = FindStatus(q.GetValueOrDefault("id"))
                If s.UserId <> Me_.Id Then Throw Fail(403, "不能删除别人的消息")
                Statuses.Remove(s)
                Favs.RemoveAll(Function(f) f(1) = s.Id)
                Return StatusXml(s)
            Case "favorites/show.xml"
                Dim u As User = VisibleUser(q.GetValueOrDefault("id"))
                Return StatusList(Favs.Where(Function(f) f(0) = u.Id).Select(Function(f) FindStatus(f(1))), iCount, iPage)
            Case "favorites/create.xml", "favorites/destroy.xml"
                Dim s As Status = FindStatus(q.GetValueOrDefault("id"))
                Dim bFaved As Boolean = IsFav(s)
                If sPath.Contains("create") Then
                    If bFaved Then Throw Fail(403, "已经收藏过这条消息")
                    Favs.Insert(0, {Me_.Id, s.Id})
                Else
                    If Not bFaved Then Throw Fail(403, "没有收藏这条消息")
                    Favs.RemoveAll(Function(f) f(0) = Me_.Id AndAlso f(1) = s.Id)
                End If
                Return StatusXml(s)
            Case "search/public_timeline.xml", "search/user_timeline.xml"
                Dim found As IEnumerable(Of Status) = Statuses
                If sPath.StartsWith("search/user") Then
                    Dim u As User = FindUser(q.GetValueOrDefault("id"))
                    If Not CanSee(u) Then Throw Fail(403, "你还没有关注此用户，不能搜索其消息")
                    found = found.Where(Function(s) s.UserId = u.Id)
                Else
                    found = found.Where(Function(s) CanSee(Users(s.UserId)))
                End If
                found = Search(found, q.GetValueOrDefault("q")).OrderByDescending(Function(s) s.RawId)
                If Not String.IsNullOrEmpty(q.GetValueOrDefault("max_id")) Then
                    Dim lMax As Long = FindStatus(q("max_id")).RawId
                    found = found.Where(Function(s) s.RawId < lMax)
                End If
                Return StatusList(found, iCount, 1)
            Case "direct_messages/inbox.xml", "direct_messages/sent.xml"
                Dim bInbox As Boolean = sPath.Contains("inbox")
                Return <direct-messages><%= Messages.Where(Function(m) If(bInbox, m.ToId, m.FromId) = Me_.Id).OrderByDescending(Function(m) m.Id).
                                            Skip((iPage - 1) * iCount).Take(iCount).Select(Function(m) MessageXml(m, True)) %></direct-messages>
            Case "direct_messages/new.xml"
                Dim m As New Message With {.Id = LastMessageId + 1, .FromId = Me_.Id,
                    .ToId = FindUser(q.GetValueOrDefault("user")).Id, .Text = q.GetValueOrDefault("text"), .Created = Now.ToUniversalTime(), .ReplyTo = q.GetValueOrDefault("in_reply_to_id")}
                If String.IsNullOrEmpty(m.Text) Then Throw Fail(400, "私信内容不能为空")
                If Blocks.Contains(m.ToId & ">" & m.FromId) Then Throw Fail(403, "对方已将你拉黑")
                LastMessageId = m.Id
                Messages.Add(m)
                Return MessageXml(m, True)
            Case "direct_messages/destroy.xml"
                Dim m As Message = Messages.FirstOrDefault(Function(x) x.Id.ToString() = q.GetValueOrDefault("id"))
                If m Is Nothing Then Throw Fail(404, "没有这条私信")
                If m.FromId <> Me_.Id AndAlso m.ToId <> Me_.Id Then Throw Fail(403, "不能删除别人的私信")
                Messages.Remove(m)
                Return MessageXml(m, True)
            Case "users/friends.xml", "users/followers.xml", "blocks/blocking.xml", "friendships/requests.xml"
                Dim ids As IEnumerable(Of String)
                Select Case sPath
                    Case "users/friends.xml" : ids = Follows.Where(Function(f) f.StartsWith(Me_.Id & ">")).Select(Function(f) f.Split(">"c)(1))
                    Case "users/followers.xml" : ids = Follows.Where(Function(f) f.EndsWith(">" & Me_.Id)).Select(Function(f) f.Split(">"c)(0))
                    Case "blocks/blocking.xml" : ids = Blocks.Where(Function(f) f.StartsWith(Me_.Id & ">")).Select(Function(f) f.Split(">"c)(1))
                    Case Else : ids = Requests.Where(Function(r) r(1) = Me_.Id).Select(Function(r) r(0))
                End Select
                Dim page = ids.Skip((iPage - 1) * 60).Take(60).Select(Function(i) UserXml(Users(i)))
                Return If(sPath.Contains("requests"), <requests><%= page %></requests>, <users><%= page %></users>)
            Case "friendships/show.xml"
                Dim a As String = FindUser(q.GetValueOrDefault("source_id")).Id, b As String = FindUser(q.GetValueOrDefault("target_id")).Id
                Return <relationship>
                           <source><following><%= Flag(Follows.Contains(a & ">" & b)) %></following><followed_by><%= Flag(Follows.Contains(b & ">" & a)) %></followed_by><blocking><%= Flag(Blocks.Contains(a & ">" & b)) %></blocking></source>
                           <target><following><%= Flag(Follows.Contains(b & ">" & a)) %></following><followed_by><%= Flag(Follows.Contains(a & ">" & b)) %></followed_by></target>
                       </relationship>
            Case "blocks/exists.xml"
                Dim u As User = FindUser(q.GetValueOrDefault("id"))
                If Not Blocks.Contains(Me_.Id & ">" & u.Id) Then Throw Fail(404, "没有拉黑此用户")
                Return UserXml(u)
            Case "friendships/create.xml", "friendships/destroy.xml", "blocks/create.xml", "blocks/destroy.xml", "friendships/accept.xml", "friendships/deny.xml"
                Dim u As User = FindUser(q.GetValueOrDefault("id"))
                Dim sMeU As String = Me_.Id & ">" & u.Id, sUMe As String = u.Id & ">" & Me_.Id
                Dim bAsked As Boolean = Requests.Any(Function(r) r(0) = u.Id AndAlso r(1) = Me_.Id)
                Select Case sPath
                    Case "friendships/create.xml"
                        If u.Id = Me_.Id Then Throw Fail(403, "不能关注自己")
                        If Follows.Contains(sMeU) Then Throw Fail(403, "已经关注了此用户")
                        If Blocks.Contains(sUMe) Then Throw Fail(403, "对方已将你拉黑")
                        If u.IsProtected Then
                            If Requests.Any(Function(r) r(0) = Me_.Id AndAlso r(1) = u.Id) Then Throw Fail(403, "已经发送过关注请求")
                            Requests.Add({Me_.Id, u.Id})
                        Else
                            Follows.Add(sMeU)
                        End If
                    Case "friendships/destroy.xml"
                        If Not Follows.Remove(sMeU) Then Throw Fail(403, "没有关注此用户")
                    Case "blocks/create.xml"
                        If Not Blocks.Add(sMeU) Then Throw Fail(403, "已经拉黑了此用户")
                        Follows.Remove(sMeU) : Follows.Remove(sUMe)
                    Case "blocks/destroy.xml"
                        If Not Blocks.Remove(sMeU) Then Throw Fail(403, "没有拉黑此用户")
                    Case Else
                        If Not bAsked Then Throw Fail(403, "此用户没有向你发送关注请求")
                        Requests.RemoveAll(Function(r) r(0) = u.Id AndAlso r(1) = Me_.Id)
                        If sPath.Contains("accept") Then Follows.Add(sUMe)
                End Select
                Return UserXml(u)
        End Select
        Throw Fail(404, "没有这个API")
    End Function

    <Runtime.CompilerServices.Extension>
    Function GetValueOrDefault(Of T)(d As Dictionary(Of String, T), sKey As String) As T
        Dim v As T = Nothing
        d.TryGetValue(If(sKey, ""), v)
        Return v
    End Function

    Function Flag(b As Boolean) As String
        Return If(b, "true", "false")
    End Function

    Function FindUser(sId As String) As User
        Dim u As User = Nothing
        If String.IsNullOrEmpty(sId) Then Return Me_
        If Not Users.TryGetValue(sId, u) Then Throw Fail(404, "没有这个用户")
        Return u
    End Function

    Function CanSee(u As User) As Boolean
        Return Not u.IsProtected OrElse u.Id = Me_.Id OrElse Follows.Contains(Me_.Id & ">" & u.Id)
    End Function

    Function VisibleUser(sId As String) As User
        Dim u As User = FindUser(sId)
        If Not CanSee(u) Then Throw Fail(403, "你还没有关注此用户，不能查看其消息")
        Return u
    End Function

    Function FindStatus(sId As String) As Status
        Dim s As Status = Statuses.FirstOrDefault(Function(x) x.Id = sId)
        If s Is Nothing Then Throw Fail(404, "没有这条消息")
        Return s
    End Function

    Function IsFav(s As Status) As Boolean
        Return Favs.Any(Function(f) f(0) = Me_.Id AndAlso f(1) = s.Id)
    End Function

    ''' <summary>Plain words must all occur, "a phrase" must occur, -word must not, since:/until: bound the date, a day of the
    ''' service's zone (UTC+8), in which the program shows the times.</summary>
    Function Search(found As IEnumerable(Of Status), sQuery As String) As IEnumerable(Of Status)
        For Each m As Match In Regex.Matches(If(sQuery, ""), """([^""]*)""|(\S+)")
            Dim sTerm As String = If(m.Groups(1).Success, m.Groups(1).Value, m.Groups(2).Value)
            If m.Groups(1).Success Then
                found = found.Where(Function(s) s.Text.Contains(sTerm))
            ElseIf sTerm.StartsWith("-") AndAlso sTerm.Length > 1 Then
                found = found.Where(Function(s) Not s.Text.Contains(sTerm.Substring(1)))
            ElseIf sTerm.StartsWith("since:") Then
                found = found.Where(Function(s) s.Created.AddHours(8) >= Date.Parse(sTerm.Substring(6)))
            ElseIf sTerm.StartsWith("until:") Then
                found = found.Where(Function(s) s.Created.AddHours(8) < Date.Parse(sTerm.Substring(6)).AddDays(1))
            Else
                found = found.Where(Function(s) s.Text.Contains(sTerm))
            End If
        Next
        Return found.ToList()
    End Function

    Function FormatDate(d As Date) As String
        Return d.ToString("ddd MMM dd HH:mm:ss +0000 yyyy", Globalization.CultureInfo.InvariantCulture)
    End Function

    Function UserXml(u As User) As XElement
        Return <user>
                   <id><%= u.Id %></id><name><%= u.Name %></name><screen_name><%= u.Name %></screen_name>
                   <location><%= u.Location %></location><gender><%= u.Gender %></gender><birthday><%= u.Birthday %></birthday>
                   <description><%= u.Description %></description><profile_image_url><%= Img & "s0/" & u.Id & ".jpg" %></profile_image_url>
                   <url><%= u.Url %></url><protected><%= Flag(u.IsProtected) %></protected>
                   <followers_count><%= Follows.Where(Function(f) f.EndsWith(">" & u.Id)).Count() %></followers_count>
                   <friends_count><%= Follows.Where(Function(f) f.StartsWith(u.Id & ">")).Count() %></friends_count>
                   <favourites_count><%= Favs.Where(Function(f) f(0) = u.Id).Count() %></favourites_count>
                   <statuses_count><%= Statuses.Where(Function(s) s.UserId = u.Id).Count() %></statuses_count>
                   <following><%= Flag(Follows.Contains(Me_.Id & ">" & u.Id)) %></following>
                   <created_at><%= FormatDate(u.Created) %></created_at>
                   <profile_background_image_url><%= Img & "bg.png" %></profile_background_image_url>
                   <profile_background_color>#acdae5</profile_background_color><profile_text_color>#222222</profile_text_color>
                   <profile_link_color>#0066cc</profile_link_color><profile_sidebar_fill_color>#e2f2da</profile_sidebar_fill_color>
                   <profile_sidebar_border_color>#b2d1a3</profile_sidebar_border_color><profile_background_tile>false</profile_background_tile>
               </user>
    End Function

    Function StatusList(found As IEnumerable(Of Status), iCount As Integer, iPage As Integer) As XElement
        Return <statuses><%= found.Skip((iPage - 1) * iCount).Take(iCount).Select(Function(s) StatusXml(s)) %></statuses>
    End Function

    Function StatusXml(s As Status, Optional bNested As Boolean = False) As XElement
        Dim irt As Status = Statuses.FirstOrDefault(Function(r) r.Id = s.ReplyTo)
        Dim x As XElement =
            <status>
                <created_at><%= FormatDate(s.Created) %></created_at><id><%= s.Id %></id><rawid><%= s.RawId %></rawid>
                <text><%= s.Text %></text><source><%= s.Source %></source>
                <in_reply_to_status_id><%= If(irt Is Nothing, "", irt.Id) %></in_reply_to_status_id>
                <in_reply_to_user_id><%= If(irt Is Nothing, "", irt.UserId) %></in_reply_to_user_id>
                <in_reply_to_screen_name><%= If(irt Is Nothing, "", Users(irt.UserId).Name) %></in_reply_to_screen_name>
                <favorited><%= Flag(IsFav(s)) %></favorited>
                <%= UserXml(Users(s.UserId)) %>
            </status>
        If s.Photo Then x.Add(<photo><largeurl><%= Img & "photo/" & s.Id & ".jpg" %></largeurl></photo>)
        Dim rp As Status = Statuses.FirstOrDefault(Function(r) r.Id = s.RepostOf)
        If rp IsNot Nothing Then
            x.Add(<repost_status_id><%= rp.Id %></repost_status_id>, <repost_user_id><%= rp.UserId %></repost_user_id>,
                  <repost_screen_name><%= Users(rp.UserId).Name %></repost_screen_name>)
            If Not bNested Then x.Add(New XElement("repost_status", StatusXml(rp, True).Elements()))
        End If
        Return x
    End Function

    Function MessageXml(m As Message, bWithReply As Boolean) As XElement
        Dim x As XElement =
            <direct_message>
                <id><%= m.Id %></id><text><%= m.Text %></text><sender_id><%= m.FromId %></sender_id><recipient_id><%= m.ToId %></recipient_id>
                <created_at><%= FormatDate(m.Created) %></created_at>
                <sender_screen_name><%= Users(m.FromId).Name %></sender_screen_name><recipient_screen_name><%= Users(m.ToId).Name %></recipient_screen_name>
                <sender><%= UserXml(Users(m.FromId)).Elements() %></sender><recipient><%= UserXml(Users(m.ToId)).Elements() %></recipient>
            </direct_message>
        Dim irt As Message = Messages.FirstOrDefault(Function(r) r.Id.ToString() = m.ReplyTo)
        If bWithReply AndAlso irt IsNot Nothing Then x.Add(New XElement("in_reply_to", MessageXml(irt, False).Elements()))
        Return x
    End Function
End Module
