Imports System.Reflection
Imports System.Threading

''' <summary>
''' Drives the program's forms in a test: pumps the UI thread until a condition holds, answers the
''' message boxes (MsgBox) that the forms show, keeping their texts, the input boxes with InputAnswer, and their file and
''' folder dialogs in turn with the paths queued in FileAnswers.
''' </summary>
Module UI
    Public Messages As New List(Of String)
    Public Answer As DialogResult = DialogResult.Yes
    Public InputAnswer As String = ""
    Public FileAnswers As New Queue(Of KeyValuePair(Of CommonDialog, String))
    Private ReadOnly tmrAnswer As New System.Threading.Timer(AddressOf doAnswer, Nothing, 100, 100)

    Private Sub doAnswer(state As Object)
        Dim forms As Form()
        Try
            forms = Application.OpenForms.Cast(Of Form).ToArray()
        Catch ex As InvalidOperationException
            Exit Sub ' the UI thread changed the list meanwhile: next tick
        End Try
        For Each f As Form In forms
            If f.Tag IsNot Nothing Then Continue For
            If f.GetType().Name = "DialogForm" AndAlso f.Visible Then
                SyncLock FileAnswers
                    ' Only the dialog that the next answer is for: a dialog still closing stays visible.
                    If FileAnswers.Count = 0 OrElse FileAnswers.Peek().Key IsNot
                        f.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f) Then Continue For
                    f.Tag = "answered"
                    Dim a As KeyValuePair(Of CommonDialog, String) = FileAnswers.Dequeue()
                    f.BeginInvoke(New MethodInvoker(Sub() doAnswerFile(f, a.Key, a.Value)))
                End SyncLock
            ElseIf f.GetType() Is GetType(Form) AndAlso f.Controls.OfType(Of TextBox).Any() Then
                ' An InputBox: answered with InputAnswer.
                f.Tag = "answered"
                f.BeginInvoke(New MethodInvoker(Sub()
                                                    f.Controls.OfType(Of TextBox).First().Text = InputAnswer
                                                    CType(f.AcceptButton, Button).PerformClick()
                                                End Sub))
            ElseIf f.GetType().Name = "MessageBoxForm" Then
                f.Tag = "answered"
                SyncLock Messages
                    Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                End SyncLock
                f.BeginInvoke(New MethodInvoker(Sub() f.DialogResult = Answer))
            End If
        Next
    End Sub

    Private Sub doAnswerFile(f As Form, d As CommonDialog, sPath As String)
        If TypeOf d Is FolderBrowserDialog Then
            CType(d, FolderBrowserDialog).SelectedPath = sPath
            f.DialogResult = DialogResult.OK
        Else
            Dim flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
            CType(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(d), ComboBox).Text = sPath
            CType(GetType(FileDialog).GetField("openSaveButton", flags).GetValue(d), Button).PerformClick()
        End If
        ' A file dialog keeps its window for the next time it is shown.
        f.Tag = Nothing
    End Sub

    Public Sub AnswerFile(d As CommonDialog, sPath As String)
        SyncLock FileAnswers
            FileAnswers.Enqueue(New KeyValuePair(Of CommonDialog, String)(d, sPath))
        End SyncLock
    End Sub

    ''' <summary>The last message box text, or "" when none was shown since the last Reset.</summary>
    Public Function LastMessage() As String
        SyncLock Messages
            Return If(Messages.Count = 0, "", Messages(Messages.Count - 1))
        End SyncLock
    End Function

    Public Sub Reset(Optional eAnswer As DialogResult = DialogResult.Yes)
        SyncLock Messages
            Messages.Clear()
        End SyncLock
        Answer = eAnswer
    End Sub

    Public Sub Pump(bDone As Func(Of Boolean), Optional iSeconds As Integer = 120)
        Dim dEnd As Date = Now.AddSeconds(iSeconds)
        Do Until bDone()
            Application.DoEvents()
            Thread.Sleep(10)
            If Now > dEnd Then Throw New TimeoutException("UI condition not reached")
        Loop
    End Sub
End Module
