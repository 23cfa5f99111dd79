' Holds program-wide settings, shared helpers, data structures and global state. The application
' name, version, install folder and settings path are set once when the module loads. Form helpers
' paint a gradient background, centre controls, make backgrounds transparent and set status text
' from any thread. String helpers strip control characters, convert to and from Base64 and make
' MD5 hex digests. The structures and enums describe statuses, private messages, users, rankings
' and return codes. The module fields hold the API quota counters and the current user's profile,
' which all code in the program shares.
Imports System.Text
Imports System.Security.Cryptography

Public Module modPublic
	'#=====================================================================================================================$
	'#= 程序属性
	Public sSYS_AppName As String = "饭盒"
	Public sSYS_AppVer As String = My.Application.Info.Version.ToString & " [SP]"

	'#= 系统信息
	Public sSYS_AppPath As String = IO.Path.GetDirectoryName(GetType(modPublic).Assembly.Location) & "\"
	''' <summary>
	''' Relies on the trailing backslash added to sSYS_AppPath, so the file name can be appended
	''' directly.
	''' </summary>
	Public sSYS_INIPath As String = sSYS_AppPath & "settings.xml"
	''' <summary>
	''' Code points removed by doSYS_ClearControlChar: the range 0–31, then 127 and 65535.
	''' </summary>
	Public iSYS_ControlChar As Integer() = {0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23,
									24, 25, 26, 27, 28, 29, 30, 31, 127, 65535}
	Public iSYS_HTTPTimeOut As Integer = 3
	Public iSYS_MaxRetry As Integer = 10
	''' <summary>
	''' The gradient runs top to bottom over the form's full height, and Finally disposes the brush
	''' even when FillRectangle throws.
	''' </summary>
	Public Sub doSYS_DrawWndBG(ByVal w As Form, ByVal e As System.Windows.Forms.PaintEventArgs)
		Dim bg As System.Drawing.Drawing2D.LinearGradientBrush = _
		   New System.Drawing.Drawing2D.LinearGradientBrush(New Point(0, 0), _
			 New Point(0, w.Height), _
			 Color.FromArgb(158, 228, 255, 255), _
			 Color.SkyBlue)
		Try
			e.Graphics.FillRectangle(bg, New Rectangle(0, 0, w.Width, w.Height))
		Finally
			If bg IsNot Nothing Then
				bg.Dispose()
			End If
		End Try
	End Sub
	Public Sub doSYS_CenterObj_H(ByVal w As Form, ByVal o As Control, Optional ByVal bMakeBGTransparent As Boolean = False)
		' Form width 401 and control width 100 give 200.5 − 50 = 150.5, which CInt rounds to even,
		' giving 150.
		o.Left = CInt(w.Width / 2 - o.Width / 2)
		If bMakeBGTransparent Then doSYS_MakeObjBG_Transparent(o)
	End Sub
	Public Sub doSYS_MakeObjBG_Transparent(ByVal o As Control)
		Try
			' WinForms throws when a control does not support a transparent back colour, and the
			' empty Catch leaves such a control unchanged.
			o.BackColor = Color.Transparent
		Catch
		End Try
	End Sub
	Public Sub doSYS_MakeAllControls_Transparent(ByVal w As Form)
		' Walks only the form's direct children, so controls inside panels or group boxes keep
		' their colour.
		For Each o As Control In w.Controls
			doSYS_MakeObjBG_Transparent(o)
		Next
	End Sub
	''' <summary>
	''' Sets a status bar label's text on the form's UI thread. Workers call it too: Invoke waits
	''' until the text is set.
	''' </summary>
	Public Sub doSYS_SetStatusText(ByVal w As Form, ByVal o As ToolStripItem, ByVal s As String)
		If w.InvokeRequired Then
			w.Invoke(New MethodInvoker(Sub() o.Text = s))
		Else
			o.Text = s
		End If
	End Sub
	Public Sub doSYS_ShowAPIInfo(ByVal lblAPI As ToolStripLabel)
		' The label shows a placeholder while the synchronous update call blocks the UI thread.
		' Afterwards it is rebuilt from the quota globals whether or not the update succeeded.
		lblAPI.Text = "API [...]"
		Dim bResult As Boolean = doAPI_UpdateAPIHit()
		If bResult Then
			' The figures come from the module fields after doAPI_UpdateAPIHit returns, so the box
			' shows whatever values they hold at that point.
			MsgBox("API余额：" & iOA_APIRem & "/" & iOA_APIMaxHit & _
				   vbCrLf & "刷新时间：" & dOA_APIReset.ToString & _
				   vbCrLf & sSYS_AppName & " Ver " & sSYS_AppVer & "（Singular Point + SPecial）", MsgBoxStyle.Information, "API信息")
		Else
			MsgBox("暂时无法更新API信息，请稍后重试。", MsgBoxStyle.Question, "提示")
		End If
		lblAPI.Text = doSYS_GenerateAPIInfo()
	End Sub
	Public Function doSYS_ClearControlChar(ByVal s As String) As String
		Dim iCode As Integer
		' CR (13) and LF (10) are in the strip list, so CRLF pairs are parked as a placeholder
		' first. For example, "a" CRLF "b" TAB "c" becomes "a" CRLF "bc", while a lone CR or LF is
		' dropped. Input that already contains the literal text {CRLF} comes back with a real line
		' break there.
		s = s.Replace(vbCrLf, "{CRLF}")
		For Each iCode In iSYS_ControlChar
			s = s.Replace(ChrW(iCode), "")
		Next
		Return s.Replace("{CRLF}", vbCrLf)
	End Function
	Public Function doSYS_GenerateWndTitle(Optional ByVal sSubTitle As String = "") As String
		' An empty or Nothing subtitle yields only the application name; "Options" yields the name
		' followed by " - Options".
		Return sSYS_AppName & IIf(String.IsNullOrEmpty(sSubTitle), "", " - " & sSubTitle)
	End Function
	Public Function doSYS_GenerateAPIInfo() As String
		Return "API [" & iOA_APIRem & " / " & iOA_APIMaxHit & "]"
	End Function
	Public Function doSYS_GetStrInBase64(ByVal s As String) As String
		Return Convert.ToBase64String(Encoding.UTF8.GetBytes(s))
	End Function
	''' <summary>
	''' Malformed Base64 returns an empty string, the same result as valid input that decodes to
	''' nothing.
	''' </summary>
	Public Function doSYS_UnBase64Text(ByVal s As String) As String
		Try
			Return Encoding.UTF8.GetString(Convert.FromBase64String(s))
		Catch
			Return String.Empty
		End Try
	End Function
	''' <summary>
	''' Hashes the UTF-8 bytes, and each byte becomes two uppercase hex digits, so the result is
	''' always 32 characters, for example a byte 0x0A becomes "0A".
	''' </summary>
	Public Function doSYS_GetStrMD5Hash(ByVal s As String) As String
		Dim objMD5 As New System.Security.Cryptography.MD5CryptoServiceProvider()
		Dim bt As Byte()
		Dim sbTemp As New System.Text.StringBuilder()
		bt = objMD5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(s))
		For Each b As Byte In bt
			sbTemp.Append(String.Format("{0:X2}", b))
		Next
		Return sbTemp.ToString()
	End Function
	'#= 数据结构（非RSS）
	Structure objData
		Dim iCode As Integer
		Dim oData As Object
        Sub New(ByVal i As Integer, ByVal o As Object)
            iCode = i
            oData = o
        End Sub
	End Structure
	Structure objReturn
		Dim iCode As Integer
		Dim sText As String
        Sub New(ByVal i As Integer, ByVal s As String)
            iCode = i
            sText = s
        End Sub
	End Structure
	Structure objFFStatus
		Dim dCreatedAt As Date
		Dim sID As String
		Dim lRawID As Int64
		Dim sContent As String
		Dim sSource As String
		Dim bFavorited As Boolean
		Dim sIMG_URL As String
		Dim sSND_UID As String
		Dim sSND_USN As String
		Dim sSND_Avatar As String
		Dim sIRT_ID As String
		Dim sIRT_UID As String
		Dim sIRT_USN As String
		Dim sRP_ID As String
		Dim sRP_UID As String
		Dim sRP_USN As String
		Dim objRepost As Object
	End Structure
	Structure objFFPM
		Dim dCreatedAt As Date
		Dim lID As Int64
		Dim sContent As String
		Dim sSND_UID As String
		Dim sSND_USN As String
		Dim sSND_Avatar As String
		Dim sRCV_UID As String
		Dim sRCV_USN As String
		Dim sRCV_Avatar As String
		Dim objIRT As Object
	End Structure
	Structure objFFUser
		Dim sID As String
		Dim sName As String
		Dim sLocation As String
		Dim sGender As String
		Dim dBirthday As Date
		Dim sDesc As String
		Dim sAvatar As String
		Dim sPageURL As String
		Dim bProtected As Boolean

		Dim bFollowing As Boolean
		Dim bPending As Boolean

		Dim dCreatedAt As Date
		Dim iFo As Integer
		Dim iFoer As Integer
		Dim iFav As Integer
		Dim iStatus As Integer

		Dim sPF_BG As String
		Dim sPF_BGURL As String
		Dim sPF_Text As String
		Dim sPF_Link As String
		Dim sPF_SidebarFill As String
		Dim sPF_SidebarBorder As String
		Dim bPF_BGTile As Boolean
	End Structure
	Structure objFFUserSimple
		Dim sID As String
		Dim sName As String
		Dim sAvatar As String
	End Structure
	Structure objFFUserRelationship
		Dim iA_Following_B As Integer
		Dim iA_FollowedBy_B As Integer
		Dim iA_Blocking_B As Integer
		Dim iB_Following_A As Integer
		Dim iB_FollowedBy_A As Integer
	End Structure
	Structure objRankValue
		Implements IComparable(Of objRankValue)
		Dim sName As String
		Dim iValue As Integer
        Sub New(ByVal s As String, ByVal i As Integer)
            sName = s
            iValue = i
        End Sub
		''' <summary>
		''' Higher iValue sorts first: 5 against 3 returns -1, so a List.Sort puts 5 ahead. sName is
		''' ignored, so equal values compare as 0 in any name order.
		''' </summary>
		Function CompareTo(ByVal other As objRankValue) As Integer Implements IComparable(Of objRankValue).CompareTo
			If iValue > other.iValue Then
				Return -1
			ElseIf iValue = other.iValue Then
				Return 0
			Else
				Return 1
			End If
		End Function
	End Structure
	'#= 数据枚举
	Enum enumFollowManSourceType As Integer
		[Following] = 0
		[FollowingAll] = 1
		[Follower] = 2
		[FollowerAll] = 3
		[BlackList] = 4
		[BlackListAll] = 5
		[FollowReq] = 6
		[FollowReqAll] = 7
		[NotSpecified] = 8
	End Enum
	Enum enumSearchIn As Integer
		[All] = 0
		[CurrentUser] = 1
		[SpecifiedUID] = 2
	End Enum
	'#= 数据枚举
	Enum enumBackupType As Integer
		[Status] = 0
		[PMInbox] = 1
		[PMOutbox] = 2
		[Fav] = 3
	End Enum
	Enum enumBackupExportType As Integer
		[TXT] = 0
		[HTML] = 1
		[XML] = 2
		[JSON] = 3
	End Enum
	Enum enumDataManSourceType As Integer
		[Status] = 0
		[Fav] = 1
		[PMInbox] = 2
		[PMOutbox] = 3
		[NotSpecified] = 4
	End Enum
	Enum enumReturnCode As Integer
		''' <summary>
		''' DataOK is -5, and the error codes take the values 0 to -3, so callers must compare
		''' against these members rather than test for a positive result.
		''' </summary>
		[DataOK] = -5
		[FunctionError] = 0
		[MaxRetryAchieved] = -1
		[InternalError] = -2
		[APILimitReached] = -3
	End Enum
	Enum enumHTTPMethod As Integer
		[httpGET] = 0
		[httpPOST] = 1
	End Enum
	Enum enumHTTPContentType As Integer
		[WWWFormURLEncoded] = 0
		[MuitipartFormData] = 1
		[NotSpecified] = 2
	End Enum
	Public Const sOA_AccessTokenURL As String = "http://fanfou.com/oauth/access_token"
	Public Const sOA_SKey As String = "YOUR_CONSUMER_KEY"
	Public Const sOA_SSec As String = "YOUR_CONSUMER_SECRET"
	Public sOA_CKey, sOA_CSec As String
    '= 应用信息
    Public iOA_APIRem, iOA_APIMaxHit As Integer
	''' <summary>
	''' Shown in doSYS_ShowAPIInfo through Date.ToString, so its format follows the current culture.
	''' </summary>
	Public dOA_APIReset As Date
	'#====================================================================================================================
	Public sCU_UID As String
	Public sCU_Name As String
	Public sCU_Avatar As String
	Public sCU_Location As String
	Public sCU_URL As String
	Public sCU_Desc As String
	Public oCU_AvatarImage As Image
	Public iCU_Fo As Integer
	Public iCU_Foer As Integer
	Public iCU_Status As Integer
	Public iCU_Fav As Integer
	Public iCU_StatusFreq As Integer
	Public iCU_Fanli As Integer
	Public iCU_RegPeriod As Integer
	Public dCU_RegDate As Date
	Public bCU_Locked As Boolean
	Public sCU_PF_BGImageURL As String
	Public sCU_PF_BGColor As String
	Public sCU_PF_TextColor As String
	Public sCU_PF_LinkColor As String
	Public sCU_PF_SideFillColor As String
	Public sCU_PF_SideBorderColor As String
	Public bCU_PF_BGTile As Boolean
End Module
