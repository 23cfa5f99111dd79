''' <summary>
''' Wraps calls to the Fanfou XML API. Public functions build an endpoint path with query or form
''' parameters and hand it to the private GET and POST helpers. The replies are parsed into the
''' shared CU variables, or into objFFUser, objFFStatus, objFFPM or objFFUserRelationship objects,
''' which come back inside objData; failures come back as objReturn. Before each GET or POST, the
''' helper queries the rate-limit endpoint, which refreshes iOA_APIRem, iOA_APIMaxHit and
''' dOA_APIReset, and the request is refused when that query fails or no hits remain. Every request
''' carries an OAuth HMAC-SHA1 header signed with the consumer secret plus the token secret in
''' sOA_CSec, and doAPI_XAuth is what fills sOA_CKey and sOA_CSec. Timed-out requests are retried up
''' to iSYS_MaxRetry times, and several loaders accept already fetched XML so other endpoints can
''' reuse their parsing.
''' </summary>
Module modAPI

    ''' <summary>
    ''' （饭否）获取当前登录用户的信息，并且更新各CU变量
    ''' 如果成功，会将CurrentUser的各项信息刷新，调用后直接刷新控件以更新信息即可
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function doAPI_VerifyCredentials() As objReturn
        ' oRtn carries the outcome of the GET; on code 1 its sText is the raw XML body that the
        ' parse below reads.
        Dim oRtn As objReturn
        oRtn = doAPI_BF_GET("account/verify_credentials.xml")
        ' Only code 1 is parsed. Any other code, such as a rate-limit refusal or an extracted
        ' server error, is returned unchanged so the caller can show the reason.
        Select Case oRtn.iCode
            Case 1
                Dim xmlDoc As New Xml.XmlDocument
                ' With no resolver, LoadXml does not fetch any external DTD or entity that the
                ' response text refers to.
                xmlDoc.XmlResolver = Nothing
                xmlDoc.LoadXml(oRtn.sText)
                ' Each child is read with SelectSingleNode(...).InnerText. A missing element
                ' yields Nothing and the InnerText access throws, so a reply without any one of
                ' these elements ends the method with an exception, and the CU fields assigned
                ' before that point keep their new values.
                Dim xmlUser As Xml.XmlNode = xmlDoc.SelectSingleNode("/user")
                sCU_UID = xmlUser.SelectSingleNode("id").InnerText
                sCU_Name = xmlUser.SelectSingleNode("screen_name").InnerText
                ' The "/s0/" path segment in the avatar URL is rewritten to "/l0/". The same
                ' rewrite is applied to user avatars in the follow-list and status parsers.
                sCU_Avatar = xmlUser.SelectSingleNode("profile_image_url").InnerText.Replace("/s0/", "/l0/")
                sCU_Location = xmlUser.SelectSingleNode("location").InnerText
                sCU_URL = xmlUser.SelectSingleNode("url").InnerText
                sCU_Desc = xmlUser.SelectSingleNode("description").InnerText
                ' The count fields are assigned straight from element text and rely on implicit
                ' string conversion, so a non-numeric value throws here.
                iCU_Fo = xmlUser.SelectSingleNode("friends_count").InnerText
                iCU_Foer = xmlUser.SelectSingleNode("followers_count").InnerText
                iCU_Status = xmlUser.SelectSingleNode("statuses_count").InnerText
                iCU_Fav = xmlUser.SelectSingleNode("favourites_count").InnerText
                ' "true" or "false" text becomes a Boolean by implicit conversion. Any other text
                ' throws.
                bCU_Locked = xmlUser.SelectSingleNode("protected").InnerText
                sCU_PF_BGImageURL = xmlUser.SelectSingleNode("profile_background_image_url").InnerText
                sCU_PF_BGColor = xmlUser.SelectSingleNode("profile_background_color").InnerText
                sCU_PF_TextColor = xmlUser.SelectSingleNode("profile_text_color").InnerText
                sCU_PF_LinkColor = xmlUser.SelectSingleNode("profile_link_color").InnerText
                sCU_PF_SideFillColor = xmlUser.SelectSingleNode("profile_sidebar_fill_color").InnerText
                sCU_PF_SideBorderColor = xmlUser.SelectSingleNode("profile_sidebar_border_color").InnerText
                bCU_PF_BGTile = xmlUser.SelectSingleNode("profile_background_tile").InnerText
                Dim aAvatar() As Byte
                ' Any failure while downloading or decoding the avatar, whether a network error or
                ' data that is not an image, falls back to the bundled no_avatar resource, so this
                ' step always leaves oCU_AvatarImage set.
                Try
                    Dim wc As New System.Net.WebClient
                    aAvatar = wc.DownloadData(sCU_Avatar)
                    oCU_AvatarImage = Image.FromStream(New IO.MemoryStream(aAvatar))
                    wc.Dispose()
                Catch
                    oCU_AvatarImage = My.Resources.no_avatar
                End Try
                ' created_at goes through doAPI_AF_ConvertDateTime, so an unparseable value
                ' becomes that helper's fixed fallback date instead of throwing.
                dCU_RegDate = doAPI_AF_ConvertDateTime(xmlUser.SelectSingleNode("created_at").InnerText)
                ' DateDiff with DateInterval.Day counts whole days from registration to now; this
                ' count drives both the posting frequency and the score below.
                iCU_RegPeriod = DateDiff(DateInterval.Day, dCU_RegDate, Now())

                ' An account younger than one day gets frequency 0, which keeps the division below
                ' from running with a zero day count.
                If iCU_RegPeriod < 1 Then
                    iCU_StatusFreq = 0
                Else
                    ' Accounts registered before the cutoff date in this condition divide by the
                    ' day count minus 505 and the result is rounded. Later accounts divide by the
                    ' plain day count. Example: 3000 statuses over 1505 days before the cutoff
                    ' gives 3000 / 1000 = 3.
                    If dCU_RegDate < Date.Parse("2009-06-08 00:00:00") Then
                        iCU_StatusFreq = Math.Round(iCU_Status / (iCU_RegPeriod - 505))
                    Else
                        iCU_StatusFreq = iCU_Status / iCU_RegPeriod
                    End If
                End If

                ' Weight curve: (40f − f²) / 400 rises from 0 at f = 0 to 1 at f = 20, and any
                ' frequency above 20 is capped at 1. Example: f = 10 gives (400 − 100) / 400 =
                ' 0.75.
                Dim iTmp As Double = IIf(iCU_StatusFreq > 20, 1, (40 * iCU_StatusFreq - iCU_StatusFreq * iCU_StatusFreq) / 400)
                ' A protected account keeps three quarters of its weight, so 0.75 becomes 0.5625.
                If bCU_Locked Then
                    iTmp = iTmp * 0.75
                End If
                ' Score = round(10·√followers / ln(days + 100) + (followers/100 + days/100) ·
                ' weight). Example: 400 followers, 900 days, weight 0.75 gives 200 / ln 1000 ≈
                ' 28.95, plus 13 × 0.75 = 9.75, which rounds to 39. The +100 keeps the logarithm
                ' positive even for a zero-day account.
                iCU_Fanli = Math.Round(((10 * Math.Sqrt(iCU_Foer)) / Math.Log(iCU_RegPeriod + 100)) _
                                   + ((iCU_Foer / 100) + (iCU_RegPeriod / 100)) * iTmp)

                ' Success carries empty text because the results live in the CU variables; callers
                ' refresh their controls from those.
                Return New objReturn(1, String.Empty)
            Case Else
                Return oRtn
        End Select
    End Function

    ''' <summary>
    ''' 更新本地的API限制情况（饭否）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function doAPI_UpdateAPIHit() As Boolean
        ' Passes straight through: True means the limit figures were refreshed, or were
        ' decremented locally after the limit query itself timed out on every retry.
        Return doAPI_BF_QueryAPIHit()
    End Function

    ''' <summary>
    ''' 获取用户的关注列表或听众列表
    ''' </summary>
    ''' <param name="bIsFollowerList">是否为听众列表, True = 听众, False = 关注</param>
    ''' <param name="iPage">页码</param>
    ''' <param name="sXML">留空则自行查询API，否则分析传入的XML内容</param>
    ''' <returns>objFFUser的Arraylist</returns>
    ''' <remarks></remarks>
    Public Function doAPI_LoadFollowList(ByVal bIsFollowerList As Boolean, ByVal iPage As Integer, Optional ByVal sXML As String = "")
        ' Two modes. With empty sXML the method fetches one page and calls itself with the body.
        ' With text it only parses, and the blocked-list and follow-request loaders use that mode
        ' with their own XML.
        If String.IsNullOrEmpty(sXML) Then
            ' True selects the followers endpoint and False the friends (following) endpoint.
            Dim sReqType As String = IIf(bIsFollowerList, "followers", "friends")
            Dim oRtn As objReturn = doAPI_BF_GET("users/" & sReqType & ".xml?page=" & iPage.ToString)
            Select Case oRtn.iCode
                Case 1
                    ' In the recursive call only sXML matters; bIsFollowerList and iPage are
                    ' passed just to match the signature.
                    Return doAPI_LoadFollowList(bIsFollowerList, iPage, oRtn.sText)
                Case Else
                    Return oRtn
            End Select
        Else
            Dim arrList As New Collections.ArrayList
            Dim xmlList As New Xml.XmlDocument
            xmlList.XmlResolver = Nothing
            xmlList.LoadXml(sXML)
            Dim xmlUserList As Xml.XmlNodeList = xmlList.SelectNodes("/users/user")
            ' An empty page returns an objReturn with DataOK rather than an objData holding an
            ' empty list, so callers must tell "no more users" apart by the returned type or code.
            If xmlUserList.Count = 0 Then Return New objReturn(enumReturnCode.DataOK, String.Empty)
            For Each xmlUser As Xml.XmlNode In xmlUserList
                Dim oUser As New objFFUser
                With oUser
                    .sID = xmlUser.SelectSingleNode("id").InnerText
                    .sName = xmlUser.SelectSingleNode("name").InnerText
                    .sLocation = xmlUser.SelectSingleNode("location").InnerText
                    .sGender = xmlUser.SelectSingleNode("gender").InnerText
                    ' A birthday that is empty or fails to parse falls back to the minimum Date
                    ' value, which callers can treat as unknown.
                    Try
                        .dBirthday = Date.Parse(xmlUser.SelectSingleNode("birthday").InnerText)
                    Catch
                        .dBirthday = Date.Parse("0001-01-01")
                    End Try
                    .sDesc = xmlUser.SelectSingleNode("description").InnerText
                    ' Same avatar segment rewrite as for the current user.
                    .sAvatar = xmlUser.SelectSingleNode("profile_image_url").InnerText.Replace("/s0/", "/l0/")
                    .sPageURL = xmlUser.SelectSingleNode("url").InnerText
                    .bProtected = xmlUser.SelectSingleNode("protected").InnerText
                    .iFo = xmlUser.SelectSingleNode("friends_count").InnerText
                    .iFoer = xmlUser.SelectSingleNode("followers_count").InnerText
                    .iStatus = xmlUser.SelectSingleNode("statuses_count").InnerText
                    .iFav = xmlUser.SelectSingleNode("favourites_count").InnerText
                    .dCreatedAt = doAPI_AF_ConvertDateTime(xmlUser.SelectSingleNode("created_at").InnerText)
                    ' following and the other flags are implicit Boolean conversions and throw on
                    ' text other than true or false.
                    .bFollowing = xmlUser.SelectSingleNode("following").InnerText
                    .sPF_BGURL = xmlUser.SelectSingleNode("profile_background_image_url").InnerText
                    .sPF_BG = xmlUser.SelectSingleNode("profile_background_color").InnerText
                    .sPF_Text = xmlUser.SelectSingleNode("profile_text_color").InnerText
                    .sPF_Link = xmlUser.SelectSingleNode("profile_link_color").InnerText
                    .sPF_SidebarFill = xmlUser.SelectSingleNode("profile_sidebar_fill_color").InnerText
                    .sPF_SidebarBorder = xmlUser.SelectSingleNode("profile_sidebar_border_color").InnerText
                    .bPF_BGTile = xmlUser.SelectSingleNode("profile_background_tile").InnerText
                End With
                ' Users are added in document order, so the list keeps the server's page order.
                arrList.Add(oUser)
            Next

            ' A non-empty page comes back as objData with code 1 wrapping the ArrayList of
            ' objFFUser.
            Return New objData(1, arrList)
        End If

    End Function

    ''' <summary>
    ''' 获取黑名单
    ''' </summary>
    ''' <param name="iPage">页码</param>
    ''' <returns>objFFUsers的Arraylist</returns>
    ''' <remarks></remarks>
    Public Function doAPI_LoadBlockedList(ByVal iPage As Integer)
        ' The block list arrives in the same users/user shape, so its body goes through the
        ' follow-list parser; the False flag has no effect in parse mode.
        Dim oRtn As objReturn = doAPI_BF_GET("blocks/blocking.xml?page=" & iPage)
        Select Case oRtn.iCode
            Case 1
                Return doAPI_LoadFollowList(False, iPage, oRtn.sText)
            Case Else
                Return oRtn
        End Select

    End Function

    ''' <summary>
    ''' 获取关注请求列表
    ''' </summary>
    ''' <param name="iPage">页码</param>
    ''' <returns>objFFUser的Arraylist</returns>
    ''' <remarks></remarks>
    Public Function doAPI_LoadFollowRequests(ByVal iPage As Integer)
        Dim oRtn As objReturn = doAPI_BF_GET("friendships/requests.xml?page=" & iPage)
        Select Case oRtn.iCode
            Case 1
                ' The requests endpoint wraps its users in a requests root. A plain text replace
                ' renames it to users so the parser's "/users/user" path matches; any other
                ' occurrence of these exact tags in the body is renamed too.
                oRtn.sText = oRtn.sText.Replace("<requests>", "<users>").Replace("</requests>", "</users>")
                Return doAPI_LoadFollowList(False, iPage, oRtn.sText)
            Case Else
                Return oRtn
        End Select

    End Function

    ''' <summary>
    ''' 获取两人之间的关注关系
    ''' </summary>
    ''' <param name="sUID_A"></param>
    ''' <param name="sUID_B"></param>
    ''' <returns>objFFUserRelationship</returns>
    ''' <remarks></remarks>
    Public Function doAPI_LoadFriendship(ByVal sUID_A As String, ByVal sUID_B As String)
        ' Both IDs go into the query raw; doAPI_BF_GET unescapes and re-encodes every query value
        ' before signing and sending.
        Dim oRtn As objReturn = doAPI_BF_GET("friendships/show.xml?source_id=" & sUID_A & "&target_id=" & sUID_B)
        Select Case oRtn.iCode
            Case 1
                Dim oUR As New objFFUserRelationship
                Dim xmlDoc As New Xml.XmlDocument
                xmlDoc.XmlResolver = Nothing
                xmlDoc.LoadXml(oRtn.sText)
                Dim xmlUR As Xml.XmlNode = xmlDoc.SelectSingleNode("/relationship")
                ' Each of five flags (three for the source side, two for the target side) is
                ' mapped to 1, 0 or -1 by doAPI_AF_LoadFriendShip_AssignValue, so an unexpected
                ' value does not throw here. A missing element still throws on InnerText.
                oUR.iA_Following_B = doAPI_AF_LoadFriendShip_AssignValue(xmlUR.SelectSingleNode("source/following").InnerText)
                oUR.iA_FollowedBy_B = doAPI_AF_LoadFriendShip_AssignValue(xmlUR.SelectSingleNode("source/followed_by").InnerText)
                oUR.iA_Blocking_B = doAPI_AF_LoadFriendShip_AssignValue(xmlUR.SelectSingleNode("source/blocking").InnerText)
                oUR.iB_Following_A = doAPI_AF_LoadFriendShip_AssignValue(xmlUR.SelectSingleNode("target/following").InnerText)
                oUR.iB_FollowedBy_A = doAPI_AF_LoadFriendShip_AssignValue(xmlUR.SelectSingleNode("target/followed_by").InnerText)
                ' The relationship is wrapped in objData with code 1. Failures return the original
                ' objReturn.
                Return New objData(1, oUR)
            Case Else
                Return oRtn
        End Select
    End Function

    ''' <summary>
    ''' 解析关系值
    ''' </summary>
    ''' <param name="s">源字符串</param>
    ''' <returns>相应整数</returns>
    ''' <remarks></remarks>
    Private Function doAPI_AF_LoadFriendShip_AssignValue(ByVal s As String) As Integer
        ' Tri-state mapping: the comparison ignores case, so "True" and "TRUE" give 1. Empty or
        ' any other text, including values with surrounding spaces, gives -1.
        s = LCase(s)
        If s = "true" Then
            Return 1
        ElseIf s = "false" Then
            Return 0
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' 查询用户是否在黑名单内
    ''' </summary>
    ''' <param name="sUID">用户ID</param>
    ''' <returns>True = 是, False = 否</returns>
    ''' <remarks></remarks>
    Public Function doAPI_LoadIfUserInBlackList(ByVal sUID As String) As Boolean
        ' Only the request outcome is checked, not the body. A code 1 response means True, and
        ' every other code, including a rate-limit refusal or a network failure, reports False.
        Dim oRtn As objReturn = doAPI_BF_GET("blocks/exists.xml?id=" & sUID)
        If oRtn.iCode = 1 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' 关注用户
    ''' </summary>
    ''' <param name="sUID">用户ID</param>
    ''' <returns>objReturn</returns>
    ''' <remarks></remarks>
    Public Function doAPI_FollowUser(ByVal sUID As String) As objReturn
        ' The form body "id=<uid>" is sent as built. doAPI_AF_MakeHeader unescapes and re-encodes
        ' each form value only for the signature, so an ID with reserved characters is signed in
        ' encoded form but sent raw.
        Return doAPI_BF_POST("friendships/create.xml", enumHTTPContentType.WWWFormURLEncoded, "id=" & sUID)
    End Function

    ''' <summary>
    ''' 取消关注用户
    ''' </summary>
    ''' <param name="sUID">用户ID</param>
    ''' <returns>objReturn</returns>
    ''' <remarks></remarks>
    Public Function doAPI_UnFollowUser(ByVal sUID As String) As objReturn
        ' Same form and return handling as following, against the destroy endpoint; a refused
        ' quota check gives APILimitReached.
        Return doAPI_BF_POST("friendships/destroy.xml", enumHTTPContentType.WWWFormURLEncoded, "id=" & sUID)
    End Function

    ''' <summary>
    ''' 屏蔽用户
    ''' </summary>
    ''' <param name="sUID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function doAPI_BlockUser(ByVal sUID As String) As objReturn
        ' Blocking uses the same single "id" form field; the result is passed back unparsed.
        Return doAPI_BF_POST("blocks/create.xml", enumHTTPContentType.WWWFormURLEncoded, "id=" & sUID)
    End Function

    ''' <summary>
    ''' 取消屏蔽用户
    ''' </summary>
    ''' <param name="sUID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function doAPI_UnblockUser(ByVal sUID As String) As objReturn
        ' Unblocking mirrors blocking with the destroy endpoint.
        Return doAPI_BF_POST("blocks/destroy.xml", enumHTTPContentType.WWWFormURLEncoded, "id=" & sUID)
    End Function

    ''' <summary>
    ''' 接受关注请求
    ''' </summary>
    ''' <param name="sUID">用户ID</param>
    ''' <returns>objReturn</returns>
    ''' <remarks></remarks>
    Public Function doAPI_AccpetFollowRequest(ByVal sUID As String) As objReturn
        ' Accepts a pending request by user ID; the pending list itself comes from
        ' doAPI_LoadFollowRequests.
        Return doAPI_BF_POST("friendships/accept.xml", enumHTTPContentType.WWWFormURLEncoded, "id=" & sUID)
    End Function

    ''' <summary>
    ''' 拒绝关注请求
    ''' </summary>
    ''' <param name="sUID">用户ID</param>
    ''' <returns>objReturn</returns>
    ''' <remarks></remarks>
    Public Function doAPI_DenyFollowRequest(ByVal sUID As String) As objReturn
        ' Denies a pending request; same single-field form as accepting.
        Return doAPI_BF_POST("friendships/deny.xml", enumHTTPContentType.WWWFormURLEncoded, "id=" & sUID)
    End Function

    ''' <summary>
    ''' 获取指定用户的状态
    ''' </summary>
    ''' <param name="sUID">UserID</param>
    ''' <param name="sXML">XML内容，默认留空时会自己查询API，否则会分析传入的XML内容</param>
    ''' <returns>objFFStatus的Arraylist</returns>
    ''' <remarks></remarks>
    Public Function doAPI_LoadStatus(ByVal sUID As String, ByVal iAmount As Integer, ByVal iPage As Integer, _
                                     Optional ByVal sXML As String = "")
        ' arrList and oStatus are only used in parse mode; fetch mode returns before touching
        ' them.
        Dim arrList As New Collections.ArrayList
        Dim oStatus As objFFStatus
        If String.IsNullOrEmpty(sXML) Then
            ' count and page become query values, and doAPI_BF_GET re-encodes them along with the
            ' user ID.
            Dim oRtn As objReturn = doAPI_BF_GET("statuses/user_timeline.xml?id=" & sUID & "&count=" & iAmount.ToString & "&page=" & iPage.ToString)
            Select Case oRtn.iCode
                Case 1
                    ' Favorites and both searches also call this method in parse mode, so this
                    ' parser defines the status shape all of them must return.
                    Return doAPI_LoadStatus(sUID, iAmount, iPage, oRtn.sText)
                Case Else
                    Return oRtn
            End Select
        Else
            Dim xmlDoc As New Xml.XmlDocument
            xmlDoc.XmlResolver = Nothing
            xmlDoc.LoadXml(sXML)
            Dim xmlRTList As Xml.XmlNodeList = xmlDoc.SelectNodes("/statuses/status")
            ' An empty page returns an objReturn with DataOK rather than an empty objData, the
            ' same convention as the follow-list parser.
            If xmlRTList.Count = 0 Then
                Return New objReturn(enumReturnCode.DataOK, String.Empty)
            Else
                For Each xmlRT As Xml.XmlNode In xmlRTList
                    oStatus = New objFFStatus
                    With oStatus
                        ' Required elements are read with SelectSingleNode(...).InnerText and
                        ' throw when absent. photo, repost_status_id and repost_status are the
                        ' only ones checked for presence first.
                        .dCreatedAt = doAPI_AF_ConvertDateTime(xmlRT.SelectSingleNode("created_at").InnerText) '创建时间
                        .sID = xmlRT.SelectSingleNode("id").InnerText '消息ID
                        ' rawid is assigned to lRawID by implicit numeric conversion.
                        .lRawID = xmlRT.SelectSingleNode("rawid").InnerText '消息Raw ID
                        ' Decoding then encoding leaves exactly one level of HTML escaping
                        ' whatever the server sent. Example: both "a & b" and "a &amp; b" become
                        ' "a &amp; b".
                        .sContent = Web.HttpUtility.HtmlEncode(Web.HttpUtility.HtmlDecode(xmlRT.SelectSingleNode("text").InnerText)) '消息内容
                        ' source usually holds an anchor element; doAPI_AF_RemoveAHref keeps only
                        ' its visible text.
                        .sSource = doAPI_AF_RemoveAHref(xmlRT.SelectSingleNode("source").InnerText) '消息来源
                        .bFavorited = xmlRT.SelectSingleNode("favorited").InnerText '是否收藏
                        ' With no photo element the image URL is empty. When photo exists, its
                        ' largeurl child must exist too.
                        If xmlRT.SelectSingleNode("photo") Is Nothing Then
                            .sIMG_URL = String.Empty '图片地址
                        Else
                            .sIMG_URL = xmlRT.SelectSingleNode("photo/largeurl").InnerText '图片地址
                        End If
                        .sSND_UID = xmlRT.SelectSingleNode("user/id").InnerText '发送者的UID
                        .sSND_USN = xmlRT.SelectSingleNode("user/screen_name").InnerText '发送者的显示名
                        .sSND_Avatar = xmlRT.SelectSingleNode("user/profile_image_url").InnerText.Replace("/s0/", "/l0/") '发送者的头像
                        ' The three in-reply-to elements are read unconditionally, so they must be
                        ' present even when empty.
                        .sIRT_ID = xmlRT.SelectSingleNode("in_reply_to_status_id").InnerText '回复的Raw状态ID
                        .sIRT_UID = xmlRT.SelectSingleNode("in_reply_to_user_id").InnerText '回复的UID
                        .sIRT_USN = xmlRT.SelectSingleNode("in_reply_to_screen_name").InnerText '回复的显示名
                        ' Only the presence of repost_status_id is checked. When it exists,
                        ' repost_user_id and repost_screen_name are assumed present; otherwise all
                        ' three fields are blanked together.
                        If xmlRT.SelectSingleNode("repost_status_id") Is Nothing Then
                            .sRP_ID = String.Empty
                            .sRP_UID = String.Empty
                            .sRP_USN = String.Empty
                        Else
                            .sRP_ID = xmlRT.SelectSingleNode("repost_status_id").InnerText
                            .sRP_UID = xmlRT.SelectSingleNode("repost_user_id").InnerText
                            .sRP_USN = xmlRT.SelectSingleNode("repost_screen_name").InnerText
                        End If

                        '转发处理
                        If Not xmlRT.SelectSingleNode("repost_status") Is Nothing Then
                            Dim xmlETRT As Xml.XmlNode = xmlRT.SelectSingleNode("repost_status")
                            Dim objERT As New objFFStatus
                            objERT.dCreatedAt = doAPI_AF_ConvertDateTime(xmlETRT.SelectSingleNode("created_at").InnerText) '创建时间
                            objERT.sID = xmlETRT.SelectSingleNode("id").InnerText '消息ID
                            objERT.lRawID = xmlETRT.SelectSingleNode("rawid").InnerText '消息Raw ID
                            objERT.sContent = Web.HttpUtility.HtmlEncode(Web.HttpUtility.HtmlDecode(xmlETRT.SelectSingleNode("text").InnerText)) '消息内容
                            objERT.sSource = doAPI_AF_RemoveAHref(xmlETRT.SelectSingleNode("source").InnerText) '消息来源
                            objERT.bFavorited = xmlETRT.SelectSingleNode("favorited").InnerText '是否收藏
                            If xmlETRT.SelectSingleNode("photo") Is Nothing Then
                                objERT.sIMG_URL = String.Empty '图片地址
                            Else
                                objERT.sIMG_URL = xmlETRT.SelectSingleNode("photo/largeurl").InnerText '图片地址
                            End If
                            objERT.sSND_UID = xmlETRT.SelectSingleNode("user/id").InnerText '发送者的UID
                            objERT.sSND_USN = xmlETRT.SelectSingleNode("user/screen_name").InnerText '发送者的显示名
                            objERT.sSND_Avatar = xmlETRT.SelectSingleNode("user/profile_image_url").InnerText.Replace("/s0/", "/l0/") '发送者的头像
                            ' The nested status is attached only after all its fields parsed; a
                            ' throw inside leaves nothing attached because the whole method exits.
                            .objRepost = objERT
                        Else
                            .objRepost = Nothing
                        End If
                    End With
                    arrList.Add(oStatus)
                Next
            End If
        End If

        ' This point is reached only in parse mode with at least one status, since the empty case
        ' and fetch mode both return earlier.
        Return New objData(1, arrList)
    End Function

    ''' <summary>
    ''' 获取单个状态的信息
    ''' </summary>
    ''' <param name="sStatusID">消息ID</param>
    ''' <returns>objFFStatus</returns>
    ''' <remarks></remarks>
    Public Function doAPI_LoadSingleStatus(ByVal sStatusID As String)
        ' Unlike the list loaders, success returns the objFFStatus itself, not wrapped in objData,
        ' while failures return an objReturn, so callers must check the type.
        Dim oRtn As objReturn = doAPI_BF_GET("statuses/show.xml?id=" & sStatusID)
        Select Case oRtn.iCode
            Case 1
                Dim objFFS As New objFFStatus
                Dim xmlDoc As New Xml.XmlDocument
                xmlDoc.XmlResolver = Nothing
                xmlDoc.LoadXml(oRtn.sText)
                ' The same field reads as the timeline parser, minus the embedded repost_status;
                ' objRepost stays at its default on this path.
                Dim xmlRT As Xml.XmlNode = xmlDoc.SelectSingleNode("/status")
                With objFFS
                    .dCreatedAt = doAPI_AF_ConvertDateTime(xmlRT.SelectSingleNode("created_at").InnerText) '创建时间
                    .sID = xmlRT.SelectSingleNode("id").InnerText '消息ID
                    .lRawID = xmlRT.SelectSingleNode("rawid").InnerText '消息Raw ID
                    .sContent = Web.HttpUtility.HtmlEncode(Web.HttpUtility.HtmlDecode(xmlRT.SelectSingleNode("text").InnerText)) '消息内容
                    .sSource = doAPI_AF_RemoveAHref(xmlRT.SelectSingleNode("source").InnerText) '消息来源
                    .bFavorited = xmlRT.SelectSingleNode("favorited").InnerText '是否收藏
                    If xmlRT.SelectSingleNode("photo") Is Nothing Then
                        .sIMG_URL = String.Empty '图片地址
                    Else
                        .sIMG_URL = xmlRT.SelectSingleNode("photo/largeurl").InnerText '图片地址
                    End If
                    .sSND_UID = xmlRT.SelectSingleNode("user/id").InnerText '发送者的UID
                    .sSND_USN = xmlRT.SelectSingleNode("user/screen_name").InnerText '发送者的显示名
                    .sSND_Avatar = xmlRT.SelectSingleNode("user/profile_image_url").InnerText.Replace("/s0/", "/l0/") '发送者的头像
                    .sIRT_ID = xmlRT.SelectSingleNode("in_reply_to_status_id").InnerText '回复的Raw状态ID
                    .sIRT_UID = xmlRT.SelectSingleNode("in_reply_to_user_id").InnerText '回复的UID
                    .sIRT_USN = xmlRT.SelectSingleNode("in_reply_to_screen_name").InnerText '回复的显示名
                    If xmlRT.SelectSingleNode("repost_status_id") Is Nothing Then
                        .sRP_ID = String.Empty
                        .sRP_UID = String.Empty
                        .sRP_USN = String.Empty
                    Else
                        .sRP_ID = xmlRT.SelectSingleNode("repost_status_id").InnerText
                        .sRP_UID = xmlRT.SelectSingleNode("repost_user_id").InnerText
                        .sRP_USN = xmlRT.SelectSingleNode("repost_screen_name").InnerText
                    End If
                End With
                Return objFFS
            Case Else
                Return oRtn
        End Select
    End Function

    ''' <summary>
    ''' 获取喜欢列表
    ''' </summary>
    ''' <param name="sUID"></param>
    ''' <param name="iAmount">每页数目</param>
    ''' <param name="iPage">页码</param>
    ''' <returns>objFFStatus的Arraylist</returns>
    ''' <remarks></remarks>
    Public Function doAPI_LoadFavorites(ByVal sUID As String, ByVal iAmount As Integer, ByVal iPage As Integer)
        ' The favorites body is parsed by the timeline parser; the user, count and page arguments
        ' are ignored there because sXML is non-empty.
        Dim oRtn As objReturn = doAPI_BF_GET("favorites/show.xml?id=" & sUID & "&count=" & iAmount & "&page=" & iPage)
        Select Case oRtn.iCode
            Case 1
                Return doAPI_LoadStatus(sUID, iAmount, iPage, oRtn.sText)
            Case Else
                Return oRtn
        End Select
    End Function

    ''' <summary>
    ''' 获取悄悄话列表
    ''' </summary>
    ''' <param name="bIsInbox">是否为收件箱, True = 收件箱, False = 发件箱</param>
    ''' <param name="iAmount">每页数目</param>
    ''' <param name="iPage">页码</param>
    ''' <returns>objFFPM的Arraylist</returns>
    ''' <remarks></remarks>
    Public Function doAPI_LoadPM(ByVal bIsInbox As Boolean, ByVal iAmount As Integer, ByVal iPage As Integer)
        ' IIf picks the inbox or sent endpoint; count and page are re-encoded by doAPI_BF_GET.
        Dim oRtn As objReturn = doAPI_BF_GET("direct_messages/" & IIf(bIsInbox, "inbox", "sent") & ".xml?count=" & iAmount & "&page=" & iPage)
        Select Case oRtn.iCode
            Case 1
                Dim arrList As New Collections.ArrayList
                Dim xmlDoc As New Xml.XmlDocument
                xmlDoc.XmlResolver = Nothing
                xmlDoc.LoadXml(oRtn.sText)
                ' The root element name uses a hyphen while each child uses an underscore, and
                ' both must match exactly for any message to be found.
                Dim xmlPMList As Xml.XmlNodeList = xmlDoc.SelectNodes("/direct-messages/direct_message")
                If xmlPMList.Count = 0 Then
                    ' An empty box returns an objReturn with DataOK, the same convention as the
                    ' other list loaders.
                    Return New objReturn(enumReturnCode.DataOK, String.Empty)
                Else
                    For Each xmlPM As Xml.XmlNode In xmlPMList
                        Dim oFFPM As New objFFPM
                        With oFFPM
                            .dCreatedAt = doAPI_AF_ConvertDateTime(xmlPM.SelectSingleNode("created_at").InnerText)
                            ' The message ID is stored numerically in lID by implicit conversion,
                            ' unlike statuses, which keep a string ID.
                            .lID = xmlPM.SelectSingleNode("id").InnerText
                            .sContent = Web.HttpUtility.HtmlEncode(Web.HttpUtility.HtmlDecode(xmlPM.SelectSingleNode("text").InnerText))
                            .sSND_UID = xmlPM.SelectSingleNode("sender_id").InnerText
                            .sSND_USN = xmlPM.SelectSingleNode("sender_screen_name").InnerText
                            ' Sender and recipient avatars are stored as given, without the "/s0/"
                            ' to "/l0/" rewrite used for statuses and users.
                            .sSND_Avatar = xmlPM.SelectSingleNode("sender/profile_image_url").InnerText
                            .sRCV_UID = xmlPM.SelectSingleNode("recipient_id").InnerText
                            .sRCV_USN = xmlPM.SelectSingleNode("recipient_screen_name").InnerText
                            .sRCV_Avatar = xmlPM.SelectSingleNode("recipient/profile_image_url").InnerText
                            ' A quoted in_reply_to message becomes a nested objFFPM built with an
                            ' object initializer. Its own objIRT is left unset, so only one level
                            ' is kept.
                            If Not xmlPM.SelectSingleNode("in_reply_to") Is Nothing Then
                                Dim xmlIRTPM As Xml.XmlNode = xmlPM.SelectSingleNode("in_reply_to")
                                .objIRT = New objFFPM With {.dCreatedAt = doAPI_AF_ConvertDateTime(xmlIRTPM.SelectSingleNode("created_at").InnerText), _
                                                                  .lID = xmlIRTPM.SelectSingleNode("id").InnerText, _
                                                                  .sContent = Web.HttpUtility.HtmlEncode(Web.HttpUtility.HtmlDecode(xmlIRTPM.SelectSingleNode("text").InnerText)), _
                                                                  .sSND_UID = xmlIRTPM.SelectSingleNode("sender_id").InnerText, _
                                                                  .sSND_USN = xmlIRTPM.SelectSingleNode("sender_screen_name").InnerText, _
                                                                  .sSND_Avatar = xmlIRTPM.SelectSingleNode("sender/profile_image_url").InnerText, _
                                                                  .sRCV_UID = xmlIRTPM.SelectSingleNode("recipient_id").InnerText, _
                                                                  .sRCV_USN = xmlIRTPM.SelectSingleNode("recipient_screen_name").InnerText, _
                                                                  .sRCV_Avatar = xmlIRTPM.SelectSingleNode("recipient/profile_image_url").InnerText _
                                                            }
                            Else
                                .objIRT = Nothing
                            End If
                        End With
                        arrList.Add(oFFPM)
                    Next
                    ' A non-empty box comes back as objData with code 1 holding objFFPM items in
                    ' server order.
                    Return New objData(1, arrList)
                End If
            Case Else
                Return oRtn
        End Select
    End Function

    ''' <summary>
    ''' 在公共时间线上搜索内容
    ''' </summary>
    ''' <param name="sSearchStr">搜索内容</param>
    ''' <param name="sLastStatusID">最后一条状态的ID</param>
    ''' <returns>objFFStatus的Arraylist</returns>
    ''' <remarks></remarks>
    Public Function doAPI_SearchPublicTimeLine(ByVal sSearchStr As String, Optional ByVal sLastStatusID As String = "")
        ' The page size is fixed at 60. max_id is appended only when a last ID is given, to page
        ' back past already shown results. The search text is encoded here, and doAPI_BF_GET
        ' unescapes and re-encodes it, so it is not double-encoded.
        Dim oRtn As objReturn = doAPI_BF_GET("search/public_timeline.xml?count=60&q=" & doAPI_AF_UrlEncode(sSearchStr) & IIf(Not String.IsNullOrEmpty(sLastStatusID), "&max_id=" & sLastStatusID, ""))
        Select Case oRtn.iCode
            Case 1
                ' The search result reuses the timeline parser; the empty ID and zero count and
                ' page are placeholders ignored in parse mode.
                Return doAPI_LoadStatus(String.Empty, 0, 0, oRtn.sText)
            Case Else
                Return oRtn
        End Select
    End Function

    ''' <summary>
    ''' 在指定用户的时间线上搜索内容
    ''' </summary>
    ''' <param name="sUID">UID</param>
    ''' <param name="sSearchStr">搜索内容</param>
    ''' <param name="sLastStatusID">最后一条状态的ID</param>
    ''' <returns>objFFStatus的Arraylist</returns>
    ''' <remarks></remarks>
    Public Function doAPI_SearchUserTimeLine(ByVal sUID As String, ByVal sSearchStr As String, Optional ByVal sLastStatusID As String = "")
        ' Like the public search but scoped to one user ID, which is also encoded and then
        ' normalised by doAPI_BF_GET.
        Dim oRtn As objReturn = doAPI_BF_GET("search/user_timeline.xml?count=60&id=" & doAPI_AF_UrlEncode(sUID) & "&q=" & doAPI_AF_UrlEncode(sSearchStr) & IIf(Not String.IsNullOrEmpty(sLastStatusID), "&max_id=" & sLastStatusID, ""))
        Select Case oRtn.iCode
            Case 1
                Return doAPI_LoadStatus(String.Empty, 0, 0, oRtn.sText)
            Case Else
                ' A failure whose text says the target user is not yet followed becomes code -6
                ' with empty text, so callers can show a specific hint. Every other failure passes
                ' through.
                If oRtn.sText.Contains("你还没有关注") Then
                    Return New objReturn(-6, String.Empty)
                End If
                Return oRtn
        End Select
    End Function

    ''' <summary>
    ''' 喜欢一条状态
    ''' </summary>
    ''' <param name="sStatusID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function doAPI_FavoriteStatus(ByVal sStatusID As String) As objReturn
        ' The leading slash is stripped by doAPI_BF_POST, so both path styles used in this module
        ' reach the same URL.
        Return doAPI_BF_POST("/favorites/create.xml", enumHTTPContentType.WWWFormURLEncoded, "id=" & sStatusID)
    End Function

    ''' <summary>
    ''' 取消喜欢一条状态
    ''' </summary>
    ''' <param name="sStatusID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function doAPI_UnFavoriteStatus(ByVal sStatusID As String) As objReturn
        ' Removes a favorite; same form and return handling as adding one.
        Return doAPI_BF_POST("/favorites/destroy.xml", enumHTTPContentType.WWWFormURLEncoded, "id=" & sStatusID)
    End Function

    ''' <summary>
    ''' 删除发送的消息
    ''' </summary>
    ''' <param name="sStatusID">消息ID</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function doAPI_DeleteStatus(ByVal sStatusID As String) As objReturn
        ' Deletes a status by ID; the reply is passed back without parsing.
        Return doAPI_BF_POST("/statuses/destroy.xml", enumHTTPContentType.WWWFormURLEncoded, "id=" & sStatusID)
    End Function

    ''' <summary>
    ''' 发送消息，可以回复或者转发
    ''' </summary>
    ''' <param name="sStatusContent"></param>
    ''' <param name="sIRTID">回复的消息ID</param>
    ''' <param name="sRepostID">转发的消息ID</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function doAPI_PostStatus(ByVal sStatusContent As String, _
                                     Optional ByVal sIRTID As String = "", Optional ByVal sRepostID As String = "") As objReturn
        ' The content is always sent encoded. in_reply_to_status_id and repost_status_id are
        ' appended only when non-empty, and nothing stops both being sent together.
        Return doAPI_BF_POST("/statuses/update.xml", enumHTTPContentType.WWWFormURLEncoded, "status=" & doAPI_AF_UrlEncode(sStatusContent) & IIf(Not String.IsNullOrEmpty(sIRTID), "&in_reply_to_status_id=" & sIRTID, "") & IIf(Not String.IsNullOrEmpty(sRepostID), "&repost_status_id=" & sRepostID, ""))
    End Function

    ''' <summary>
    ''' 发送悄悄话，可以回复
    ''' </summary>
    ''' <param name="sPMtoUser"></param>
    ''' <param name="sPMContent"></param>
    ''' <param name="sIRTID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function doAPI_PostPM(ByVal sPMtoUser As String, ByVal sPMContent As String, _
                                 Optional ByVal sIRTID As String = "") As objReturn
        ' The recipient and text are encoded; in_reply_to_id is added only when a message ID is
        ' supplied.
        Return doAPI_BF_POST("/direct_messages/new.xml", enumHTTPContentType.WWWFormURLEncoded, "user=" & doAPI_AF_UrlEncode(sPMtoUser) & "&text=" & doAPI_AF_UrlEncode(sPMContent) & IIf(String.IsNullOrEmpty(sIRTID), "", "&in_reply_to_id=" & sIRTID))
    End Function

    ''' <summary>
    ''' 删除发送的悄悄话
    ''' </summary>
    ''' <param name="sPMid">悄悄话ID</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function doAPI_DeletePM(ByVal sPMid As String) As objReturn
        ' Deletes a private message by ID, using the same single-field form as the other destroy
        ' calls.
        Return doAPI_BF_POST("direct_messages/destroy.xml", enumHTTPContentType.WWWFormURLEncoded, "id=" & sPMid)
    End Function

    ''' <summary>
    ''' 设置资料
    ''' </summary>
    ''' <param name="sName">名字</param>
    ''' <param name="sLocation">位置</param>
    ''' <param name="sURL">URL</param>
    ''' <param name="sDesc">简介</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function doAPI_UpdateProfile(ByVal sName As String, ByVal sLocation As String, ByVal sURL As String, ByVal sDesc As String) As objReturn
        ' All four fields are always sent, so an empty argument sends an empty value for that
        ' field rather than leaving it out.
        Return doAPI_BF_POST("account/update_profile.xml", enumHTTPContentType.WWWFormURLEncoded, "name=" & doAPI_AF_UrlEncode(sName) & "&location=" & doAPI_AF_UrlEncode(sLocation) & "&url=" & doAPI_AF_UrlEncode(sURL) & "&description=" & doAPI_AF_UrlEncode(sDesc))
    End Function

    ''' <summary>
    ''' 使用XAuth登录，成功后保存登录令牌
    ''' </summary>
    ''' <param name="sUsr">用户名</param>
    ''' <param name="sPwd">密码</param>
    ''' <returns>objReturn</returns>
    ''' <remarks></remarks>
    Public Function doAPI_XAuth(ByVal sUsr As String, ByVal sPwd As String) As objReturn
        Dim arrParams As New Collections.ArrayList
        ' No token secret exists before login, so the HMAC key is the consumer secret followed by
        ' a bare "&".
        Dim oHMAC As New Security.Cryptography.HMACSHA1(Text.Encoding.ASCII.GetBytes(sOA_SSec & "&"))
        Dim oRtn As objReturn
        Dim sBaseStr, sHeader, sSignature As String
        Dim aToken() As String
        ' The "key=value" strings are sorted as whole strings, and the same order is used in the
        ' signature base string, which the server rebuilds to check the signature. Unlike
        ' doAPI_AF_MakeHeader, there is no oauth_token or oauth_version here.
        With arrParams
            .Add("oauth_consumer_key=" & sOA_SKey)
            .Add("oauth_signature_method=HMAC-SHA1")
            .Add("oauth_timestamp=" & doAPI_AF_GenerateTimeSTAMP())
            .Add("oauth_nonce=" & doAPI_AF_GenerateNonce())
            ' The username and password are encoded once here and appear in the header and in the
            ' signed parameter list with that encoding.
            .Add("x_auth_username=" & doAPI_AF_UrlEncode(sUsr))
            .Add("x_auth_password=" & doAPI_AF_UrlEncode(sPwd))
            .Add("x_auth_mode=client_auth")
            .Sort()
        End With
        sBaseStr = ""
        sHeader = ""
        ' One sorted list yields both the "&"-joined parameter string for signing and the
        ' ","-joined header; the leading separator is removed afterwards.
        For Each sParam As String In arrParams
            sBaseStr = sBaseStr & "&" & sParam
            sHeader = sHeader & "," & sParam
        Next
        sBaseStr = sBaseStr.Substring(1)
        sHeader = sHeader.Substring(1)
        ' Base string = "GET&" + encoded URL + "&" + the encoded parameter string, so each value
        ' is encoded twice in the signed text.
        sBaseStr = "GET&" & doAPI_AF_UrlEncode(sOA_AccessTokenURL) & "&" & doAPI_AF_UrlEncode(sBaseStr)
        ' The Base64 signature is appended as is here, while doAPI_AF_MakeHeader percent-encodes
        ' "+" in its signature.
        sSignature = Convert.ToBase64String(oHMAC.ComputeHash(Text.Encoding.UTF8.GetBytes(sBaseStr)))
        sHeader = sHeader & ",oauth_signature=" & sSignature
        ' This request goes straight to doAPI_BF_SendHTTPRequest, skipping the rate-limit check,
        ' and the credentials travel only in the Authorization header.
        oRtn = doAPI_BF_SendHTTPRequest(sOA_AccessTokenURL, enumHTTPMethod.httpGET, enumHTTPContentType.NotSpecified, sHeader, "", False)
        Select Case oRtn.iCode
            Case 1
                ' A reply must split into exactly two "&" parts. The text after the first "=" of
                ' the first part becomes sOA_CKey and that of the second becomes sOA_CSec.
                ' Example: "a=X&b=Y" stores X and Y. Any other count is reported with the raw
                ' reply.
                aToken = oRtn.sText.Split("&"c)
                If aToken.Length = 2 Then
                    sOA_CKey = aToken(0).Substring(aToken(0).IndexOf("=") + 1)
                    sOA_CSec = aToken(1).Substring(aToken(1).IndexOf("=") + 1)
                    Return New objReturn(1, String.Empty)
                End If
                Return New objReturn(enumReturnCode.FunctionError, "登录成功，但获取登录令牌失败，服务器返回：" & oRtn.sText)
            ' An error body is matched against known phrases (wrong password, too many attempts)
            ' to choose a readable message. An empty body gets its own message; anything else goes
            ' through doAPI_AF_ExtractError.
            Case enumReturnCode.FunctionError
                If oRtn.sText.Contains("密码错误") Then
                    Return New objReturn(enumReturnCode.FunctionError, "密码错误，请检查后再试")
                End If
                If oRtn.sText.Contains("次数过多") Then
                    Return New objReturn(enumReturnCode.FunctionError, "服务器已临时禁止该账号通过API登录，请尝试从网页版登录进行解锁，然后再试一次")
                End If
                If String.IsNullOrEmpty(oRtn.sText) Then
                    Return New objReturn(enumReturnCode.FunctionError, "服务器没有返回任何信息，请稍后再试")
                End If
                Return New objReturn(enumReturnCode.FunctionError, "服务器返回以下信息：" & vbCrLf & doAPI_AF_ExtractError(oRtn.sText))
            Case Else
                Return oRtn
        End Select
    End Function

    ''' <summary>
    ''' 以GET方式调用API
    ''' </summary>
    ''' <param name="sAPIFunc">API路径（可带查询参数）</param>
    ''' <returns>objReturn</returns>
    ''' <remarks></remarks>
    Private Function doAPI_BF_GET(ByVal sAPIFunc As String) As objReturn
        Dim bAPIHit As Boolean
        Dim sFullURL As String
        ' The query is normalised by unescaping each value and re-encoding it with the OAuth
        ' encoder, so raw and pre-encoded values end up encoded once. Example: "q=a b" and
        ' "q=a%20b" both become "q=a%20b". Every parameter must contain "=", otherwise Substring
        ' gets a negative length and throws.
        If sAPIFunc.Contains("?") Then
            Dim sQuery As String = sAPIFunc.Substring(sAPIFunc.IndexOf("?") + 1)
            Dim aParams() As String = sQuery.Split("&"c)
            Dim sb As New Text.StringBuilder
            For Each sParam As String In aParams
                Dim sKey As String = sParam.Substring(0, sParam.IndexOf("="))
                Dim sValue As String = doAPI_AF_UrlEncode(Uri.UnescapeDataString(sParam.Substring(sParam.IndexOf("=") + 1)))
                sb.Append("&" & sKey & "=" & sValue)
            Next
            sQuery = sb.ToString
            ' Each parameter was appended with a leading "&", so the first one is dropped to
            ' rebuild a normal query string.
            If sQuery.Substring(0, 1) = "&" Then
                sQuery = sQuery.Substring(1)
            End If
            sAPIFunc = sAPIFunc.Substring(0, sAPIFunc.IndexOf("?")) & "?" & sQuery
        End If
        ' A leading slash is removed so that joining with the base URL gives a single slash.
        If sAPIFunc.Substring(0, 1) = "/" Then
            sAPIFunc = sAPIFunc.Substring(1)
        End If
        sFullURL = "http://api.fanfou.com/" & sAPIFunc
        ' Each GET first spends a separate request on the rate-limit query. False means that query
        ' failed, and is reported as APILimitReached too.
        bAPIHit = doAPI_BF_QueryAPIHit()
        If bAPIHit Then
            ' The locally stored remaining count must be above zero; at zero the call is refused
            ' without contacting the endpoint.
            If iOA_APIRem > 0 Then
                ' The header is signed over the normalised URL, so the query must already be in
                ' final form; doAPI_AF_MakeHeader takes its query parameters from this same
                ' string.
                Dim oRtn As objReturn = doAPI_BF_SendHTTPRequest(sFullURL, enumHTTPMethod.httpGET, enumHTTPContentType.NotSpecified, doAPI_AF_MakeHeader(sFullURL, enumHTTPMethod.httpGET, enumHTTPContentType.NotSpecified, ""), "", False)
                Select Case oRtn.iCode
                    ' An error body is reduced to the server's message; success, timeouts and
                    ' internal errors pass through unchanged.
                    Case enumReturnCode.FunctionError
                        Return New objReturn(enumReturnCode.FunctionError, doAPI_AF_ExtractError(oRtn.sText))
                    Case Else
                        Return oRtn
                End Select
            Else
                Return New objReturn(enumReturnCode.APILimitReached, "")
            End If
        Else
            Return New objReturn(enumReturnCode.APILimitReached, "")
        End If
    End Function

    ''' <summary>
    ''' 以POST方式调用API
    ''' </summary>
    ''' <param name="sAPIFunc">API路径</param>
    ''' <param name="eHTTPContentType">内容类型</param>
    ''' <param name="sPOSTdata">POST内容</param>
    ''' <returns>objReturn</returns>
    ''' <remarks></remarks>
    Private Function doAPI_BF_POST(ByVal sAPIFunc As String, ByVal eHTTPContentType As enumHTTPContentType, ByVal sPOSTdata As String) As objReturn
        ' Unlike GET, the body is not normalised here; doAPI_AF_MakeHeader normalises the form
        ' values only for signing.
        If sAPIFunc.Substring(0, 1) = "/" Then
            sAPIFunc = sAPIFunc.Substring(1)
        End If
        Dim bAPIHit As Boolean
        Dim sFullURL As String = "http://api.fanfou.com/" & sAPIFunc
        ' The same rate-limit query and refusal rules as GET apply, so one POST costs two
        ' requests.
        bAPIHit = doAPI_BF_QueryAPIHit()
        If bAPIHit Then
            If iOA_APIRem > 0 Then
                ' The header is built from the exact body about to be sent, so the body and the
                ' signature must come from the same sPOSTdata.
                Dim oRtn As objReturn = doAPI_BF_SendHTTPRequest(sFullURL, enumHTTPMethod.httpPOST, eHTTPContentType, doAPI_AF_MakeHeader(sFullURL, enumHTTPMethod.httpPOST, eHTTPContentType, sPOSTdata), sPOSTdata, False)
                Select Case oRtn.iCode
                    Case enumReturnCode.FunctionError
                        Return New objReturn(enumReturnCode.FunctionError, doAPI_AF_ExtractError(oRtn.sText))
                    Case Else
                        Return oRtn
                End Select
            Else
                Return New objReturn(enumReturnCode.APILimitReached, "")
            End If
        Else
            Return New objReturn(enumReturnCode.APILimitReached, "")
        End If
    End Function

    ''' <summary>
    ''' 查询API剩余调用次数
    ''' </summary>
    ''' <returns>True = 查询成功</returns>
    ''' <remarks></remarks>
    Private Function doAPI_BF_QueryAPIHit() As Boolean
        ' The limit query is not itself limit-checked. Any failure to read the reply, whether an
        ' error response, non-XML text or a missing node, ends in the Catch.
        Dim oRtn As objReturn
        Dim sURL As String = "http://api.fanfou.com/account/rate_limit_status.xml"
        oRtn = doAPI_BF_SendHTTPRequest(sURL, enumHTTPMethod.httpGET, enumHTTPContentType.NotSpecified, doAPI_AF_MakeHeader(sURL, enumHTTPMethod.httpGET, enumHTTPContentType.NotSpecified, ""), "", False)
        Try
            Dim xmlDoc As New Xml.XmlDocument
            xmlDoc.XmlResolver = Nothing
            xmlDoc.LoadXml(oRtn.sText)
            ' The remaining hits and the hourly limit come from the XML text by implicit
            ' conversion and become the shared values the GET and POST gates read.
            iOA_APIRem = xmlDoc.SelectSingleNode("/hash/remaining_hits").InnerText
            iOA_APIMaxHit = xmlDoc.SelectSingleNode("/hash/hourly_limit").InnerText
            ' The reset time is given in epoch seconds and becomes a Date through
            ' doAPI_AF_FromTimeSTAMP.
            dOA_APIReset = doAPI_AF_FromTimeSTAMP(xmlDoc.SelectSingleNode("/hash/reset_time_in_seconds").InnerText)
            Return True
        Catch ex As Exception
            ' If the limit query timed out on every retry, the call still proceeds and the local
            ' count drops by one but not below 1. Example: 5 becomes 4 and 1 stays 1, while 0
            ' stays 0, so the caller's "> 0" test still refuses.
            If oRtn.iCode = enumReturnCode.MaxRetryAchieved Then
                If iOA_APIRem > 1 Then
                    iOA_APIRem = iOA_APIRem - 1
                End If
                Return True
            End If
            ' Any other failure returns False, which doAPI_BF_GET and doAPI_BF_POST report as
            ' APILimitReached even when the limit was not the cause.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 发送HTTP请求，超时时自动重试
    ''' </summary>
    ''' <returns>objReturn</returns>
    ''' <remarks></remarks>
    Private Function doAPI_BF_SendHTTPRequest(ByVal sFullURL As String, ByVal eHTTPMethod As enumHTTPMethod, ByVal eHTTPContentType As enumHTTPContentType, _
                                              ByVal sOAuthHeader As String, Optional ByVal sPOSTContent As String = "", Optional ByVal bIsRetry As Boolean = False) As objReturn
        Dim sContentType As String
        ' The method and content-type strings come from the same helpers that doAPI_AF_MakeHeader
        ' uses, so the signed method matches the sent one.
        Dim sMethod As String = doAPI_AF_ReturnHTTPMethod(eHTTPMethod)
        sContentType = doAPI_AF_ReturnHTTPContentType(eHTTPContentType)
        Try
            Dim req As Net.HttpWebRequest = Net.WebRequest.Create(sFullURL)
            With req
                ' The Authorization value is "OAuth " followed by the comma-joined pairs that
                ' doAPI_AF_MakeHeader or doAPI_XAuth built.
                .Headers.Add("Authorization", "OAuth " & sOAuthHeader)
                .UserAgent = "Mozilla/5.0 (Windows NT 6.1) AppleWebKit/537.36 (KHTML, like Gecko) Chrome/28.0.1468.0 Safari/537.36"
                ' iSYS_HTTPTimeOut is in seconds; both the response timeout and the stream
                ' read/write timeout use it in milliseconds.
                .Timeout = iSYS_HTTPTimeOut * 1000
                .ReadWriteTimeout = iSYS_HTTPTimeOut * 1000
                .Method = sMethod
                .ContentType = sContentType
            End With
            If eHTTPMethod = enumHTTPMethod.httpPOST Then
                ' With Expect100Continue off, the body is sent with the headers instead of after
                ' waiting for a 100 Continue reply.
                req.ServicePoint.Expect100Continue = False
                Dim aData() As Byte = Text.Encoding.UTF8.GetBytes(sPOSTContent)
                ' ContentLength is set from the UTF-8 byte count before GetRequestStream, and the
                ' stream is closed before GetResponse.
                req.ContentLength = aData.Length
                Dim stmReq As IO.Stream = req.GetRequestStream()
                stmReq.Write(aData, 0, aData.Length)
                stmReq.Close()
                aData = Nothing
            End If
            Using res As Net.WebResponse = req.GetResponse()
                ' The whole body is read and passed through doSYS_ClearControlChar before any XML
                ' parsing sees it.
                Return New objReturn(1, doSYS_ClearControlChar(New IO.StreamReader(res.GetResponseStream()).ReadToEnd()))
            End Using
        Catch ex As Net.WebException
            ' Only the first-level call retries. It makes up to iSYS_MaxRetry further attempts,
            ' each flagged bIsRetry so it cannot start its own loop. The first retry that does not
            ' time out is returned, even if it is an error. Example: a limit of 3 means at most 4
            ' attempts.
            If ex.Status = Net.WebExceptionStatus.Timeout And Not bIsRetry Then
                For i As Integer = 1 To iSYS_MaxRetry
                    Dim oRetry As objReturn = doAPI_BF_SendHTTPRequest(sFullURL, eHTTPMethod, eHTTPContentType, sOAuthHeader, sPOSTContent, True)
                    If Not oRetry.iCode = enumReturnCode.MaxRetryAchieved Then
                        Return oRetry
                    End If
                Next
                Return New objReturn(enumReturnCode.MaxRetryAchieved, String.Empty)
            End If
            ' Inside a retry, a timeout reports MaxRetryAchieved to the loop above instead of
            ' retrying again.
            If ex.Status = Net.WebExceptionStatus.Timeout Then Return New objReturn(enumReturnCode.MaxRetryAchieved, String.Empty)
            ' An HTTP error status with a response becomes FunctionError carrying the body; the
            ' stream is rewound first when it supports seeking.
            If ex.Response IsNot Nothing Then
                Dim stmErr As IO.Stream = ex.Response.GetResponseStream()
                If stmErr.CanSeek Then stmErr.Position = 0
                Return New objReturn(enumReturnCode.FunctionError, New IO.StreamReader(stmErr).ReadToEnd())
            End If
            ' A web failure with no response, such as a refused connection, gives FunctionError
            ' with empty text, which doAPI_XAuth turns into its "no information" message.
            Return New objReturn(enumReturnCode.FunctionError, String.Empty)
        Catch ex As Exception
            ' Exceptions outside web failures, such as an invalid URL, become InternalError
            ' carrying the exception message.
            Return New objReturn(enumReturnCode.InternalError, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' 生成OAuth认证头
    ''' </summary>
    ''' <returns>认证头内容</returns>
    ''' <remarks></remarks>
    Private Function doAPI_AF_MakeHeader(ByVal sFullURL As String, ByVal eHTTPMethod As enumHTTPMethod, ByVal eHTTPContentType As enumHTTPContentType, _
                                         Optional ByVal sPOSTcontent As String = "") As String
        Dim arrOAuth As New Collections.ArrayList
        Dim arrSign As New Collections.ArrayList
        ' The signing key is the consumer secret and the token secret from login, joined by "&".
        Dim oHMAC As New Security.Cryptography.HMACSHA1(Text.Encoding.ASCII.GetBytes(sOA_SSec & "&" & sOA_CSec))
        Dim sContentType As String
        Dim sMethod As String = doAPI_AF_ReturnHTTPMethod(eHTTPMethod)
        sContentType = doAPI_AF_ReturnHTTPContentType(eHTTPContentType)
        Dim sBaseStr As String = ""
        Dim sHeader As String = ""
        Dim sURL, sSignature As String
        With arrOAuth
            .Add("oauth_consumer_key=" & sOA_SKey)
            .Add("oauth_token=" & sOA_CKey)
            .Add("oauth_signature_method=HMAC-SHA1")
            .Add("oauth_timestamp=" & doAPI_AF_GenerateTimeSTAMP())
            .Add("oauth_nonce=" & doAPI_AF_GenerateNonce())
            .Add("oauth_version=1.0")
            ' The OAuth parameters are sorted before the header is built, so the header lists them
            ' in the same order they enter the signature list.
            .Sort()
        End With
        For Each sParam As String In arrOAuth
            arrSign.Add(sParam)
            sHeader = sHeader & "," & sParam
        Next
        sHeader = sHeader.Substring(1)
        ' GET query pairs are added to the signature as they stand, since doAPI_BF_GET has already
        ' encoded every value once.
        If eHTTPMethod = enumHTTPMethod.httpGET And sFullURL.Contains("?") Then
            Dim aQuery() As String = sFullURL.Substring(sFullURL.IndexOf("?") + 1).Split("&"c)
            For Each sQuery As String In aQuery
                arrSign.Add(sQuery)
            Next
        End If
        ' Only form-encoded POST bodies take part in the signature; each value is unescaped and
        ' re-encoded so the signed form is canonical. Multipart bodies add nothing.
        If eHTTPMethod = enumHTTPMethod.httpPOST And eHTTPContentType = enumHTTPContentType.WWWFormURLEncoded Then
            Dim aPOST() As String = sPOSTcontent.Split("&"c)
            For Each sPOST As String In aPOST
                Dim aPair(1) As String
                aPair(0) = sPOST.Substring(0, sPOST.IndexOf("="))
                aPair(1) = sPOST.Substring(sPOST.IndexOf("=") + 1)
                aPair(1) = doAPI_AF_UrlEncode(Uri.UnescapeDataString(aPair(1)))
                arrSign.Add(aPair(0) & "=" & aPair(1))
            Next
        End If
        ' The OAuth and request parameters are sorted together as whole "key=value" strings before
        ' joining them with "&".
        arrSign.Sort()
        For Each sParam As String In arrSign
            sBaseStr = sBaseStr & "&" & sParam
        Next
        sBaseStr = sBaseStr.Substring(1)
        ' The whole URL is lowercased and its query removed before it enters the base string; the
        ' query pairs are already in the signature list.
        sURL = LCase(sFullURL)
        If sURL.Contains("?") Then
            sURL = sURL.Substring(0, sURL.IndexOf("?"))
        End If
        ' Base string = method + "&" + encoded URL + "&" + the encoded parameter string, the same
        ' shape doAPI_XAuth builds.
        sBaseStr = sMethod & "&" & doAPI_AF_UrlEncode(sURL) & "&" & doAPI_AF_UrlEncode(sBaseStr)
        sSignature = Convert.ToBase64String(oHMAC.ComputeHash(Text.Encoding.UTF8.GetBytes(sBaseStr)))
        ' A "+" in the Base64 signature becomes "%2B" so the header value does not read it as a
        ' space; "/" and "=" are left as they are.
        sSignature = sSignature.Replace("+", "%2B")
        sHeader = sHeader & ",oauth_signature=" & sSignature
        Return sHeader
    End Function

    ''' <summary>
    ''' Any enum value other than POST signs and sends as GET.
    ''' </summary>
    Private Function doAPI_AF_ReturnHTTPMethod(ByVal e As enumHTTPMethod) As String
        Select Case e
            Case enumHTTPMethod.httpGET
                Return "GET"
            Case enumHTTPMethod.httpPOST
                Return "POST"
            Case Else
                Return "GET"
        End Select
    End Function

    ''' <summary>
    ''' Values without a mapping, including NotSpecified, give an empty content type.
    ''' </summary>
    Private Function doAPI_AF_ReturnHTTPContentType(ByVal e As enumHTTPContentType) As String
        Select Case e
            Case enumHTTPContentType.WWWFormURLEncoded
                Return "application/x-www-form-urlencoded"
            Case enumHTTPContentType.MuitipartFormData
                Return "multipart/form-data"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' 生成时间戳
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function doAPI_AF_GenerateTimeSTAMP() As String
        ' Whole seconds from the Unix epoch to the current UTC time, as a decimal string.
        Dim dStart As New Date(1970, 1, 1, 0, 0, 0)
        Return DateDiff(DateInterval.Second, dStart, Date.UtcNow).ToString
    End Function

    ''' <summary>
    ''' 将时间戳转换为时间
    ''' </summary>
    ''' <param name="s">时间戳</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function doAPI_AF_FromTimeSTAMP(ByVal s As String) As Date
        ' Epoch seconds become a Date shifted by a fixed eight hours, not by the machine's time
        ' zone. Text that CInt cannot convert falls back to the current time.
        Try
            Return Date.Parse("1970/1/1 00:00:00").AddSeconds(CInt(s)).AddHours(8)
        Catch
            Return Now
        End Try
    End Function

    Private Function doAPI_AF_GenerateNonce() As String
        ' The nonce is 16 random characters plus a fixed suffix, Base64-encoded with the "="
        ' padding removed; it differs per call only through the random part.
        Return Replace(Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(doAPI_AF_GenerateRandomStr(16) & "/prjFanhe2")), "=", "")
    End Function

    ''' <summary>
    ''' 生成随机字符串
    ''' </summary>
    ''' <param name="iLen">长度</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function doAPI_AF_GenerateRandomStr(ByVal iLen As Integer) As String
        ' The alphabet holds 62 characters: digits, lowercase letters, then uppercase letters.
        Dim iCharsLen As Integer
        Dim sChars As String = "0123456789abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ"
        iCharsLen = sChars.Length
        Dim sb As New Text.StringBuilder
        ' Randomize reseeds from the system timer on every call.
        Randomize()
        ' A length of zero or less falls back to 8 characters.
        If Not iLen > 0 Then
            iLen = 8
        End If
        For i As Integer = 1 To iLen
            ' Int(Rnd() * 62 + 1) gives a 1-based index from 1 to 62 for Mid. Example: Rnd() = 0.5
            ' gives index 32, which is "v".
            sb.Append(Mid(sChars, Int(Rnd() * iCharsLen + 1), 1))
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' 按OAuth要求进行URL编码
    ''' </summary>
    ''' <param name="s"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function doAPI_AF_UrlEncode(ByVal s As String) As String
        ' UrlEncode turns spaces into "+", which becomes "%20". Example: "a b(c)~" ends as
        ' "a%20b%28c%29~".
        s = Web.HttpUtility.UrlEncode(s, Text.Encoding.UTF8).Replace("+", "%20")
        ' The regex matches only lowercase hex pairs and uppercases them, so "%2b" becomes "%2B".
        s = Text.RegularExpressions.Regex.Replace(s, "(%[0-9a-f][0-9a-f])", Function(m As Text.RegularExpressions.Match) m.Value.ToUpper())
        ' These replacements encode characters that UrlEncode leaves literal, such as parentheses,
        ' "!", "*" and "'".
        s = s.Replace("+", "%2B").Replace("(", "%28").Replace(")", "%29").Replace("$", "%24").Replace("!", "%21").Replace("*", "%2A").Replace("'", "%27")
        ' The tilde is restored after encoding so it appears literally in the result.
        s = s.Replace("%7E", "~")
        Return s
    End Function

    ''' <summary>
    ''' 从返回的XML中提取错误信息
    ''' </summary>
    ''' <param name="s"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function doAPI_AF_ExtractError(ByVal s As String) As String
        ' "/hash/error" is preferred, then "/request/error". Any other XML, or text that is not
        ' XML, comes back unchanged.
        Try
            Dim xmlDoc As New Xml.XmlDocument
            xmlDoc.XmlResolver = Nothing
            xmlDoc.LoadXml(s)
            If xmlDoc.SelectSingleNode("/hash/error") IsNot Nothing Then
                Return xmlDoc.SelectSingleNode("/hash/error").InnerText
            ElseIf xmlDoc.SelectSingleNode("/request/error") IsNot Nothing Then
                Return xmlDoc.SelectSingleNode("/request/error").InnerText
            Else
                Return s
            End If
        Catch
            Return s
        End Try
    End Function

    ''' <summary>
    ''' 转换API返回的时间格式
    ''' </summary>
    ''' <param name="sInput"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function doAPI_AF_ConvertDateTime(ByVal sInput As String) As Date
        ' The date is split on spaces and fields 1, 2, 5 and 3 are rebuilt as "month day year
        ' time". The zone field at index 4 is dropped and a fixed eight hours are added. Fewer
        ' than six fields makes String.Format throw, which gives the fixed fallback date.
        Try
            Return Date.Parse(String.Format("{1} {2} {5} {3}", sInput.Split(" "c))).AddHours(8)
        Catch ex As Exception
            Return Date.Parse("1111-11-11 11:11:11")
        End Try
    End Function

    Private Function doAPI_AF_RemoveAHref(ByVal s As String) As String
        ' Everything up to the first ">" is dropped and "</a>" is removed. Example: "<a
        ' ...>web</a>" becomes "web". Text without ">" gives IndexOf -1, so the whole string is
        ' kept.
        Return s.Substring(s.IndexOf(">") + 1).Replace("</a>", "")
    End Function

End Module
