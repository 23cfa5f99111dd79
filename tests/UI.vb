Imports System.Reflection
Imports System.Threading

''' <summary>
''' Drives the program's forms in a test: pumps the UI thread until a condition holds, and answers
''' the message boxes (MsgBox) that the forms show, keeping their texts.
''' </summary>
Module UI
    Public Messages As New List(Of String)
    Public Answer As DialogResult = DialogResult.Yes
    Private ReadOnly tmrAnswer As New System.Threading.Timer(AddressOf doAnswer, Nothing, 100, 100)

    Private Sub doAnswer(state As Object)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If f.GetType().Name <> "MessageBoxForm" OrElse f.Tag IsNot Nothing Then Continue For
            f.Tag = "answered"
            SyncLock Messages
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
            End SyncLock
            f.BeginInvoke(New MethodInvoker(Sub() f.DialogResult = Answer))
        Next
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
