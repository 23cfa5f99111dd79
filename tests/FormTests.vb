Imports System.Reflection

''' <summary>
''' A test class around one tool window: signs in against a fresh service stand-in, shows a new
''' form, and disposes both afterwards.
''' </summary>
Public MustInherit Class FormTests(Of T As {Form, New})
    Implements IDisposable

    Protected Const flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
    Protected ReadOnly f As T

    Protected Sub New()
        Service.SignIn()
        UI.Reset()
        ' The workers may reach the form's controls only through Invoke.
        Control.CheckForIllegalCrossThreadCalls = True
        f = New T
        f.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        f.Dispose()
        Control.CheckForIllegalCrossThreadCalls = False
        Service.StopService()
    End Sub

    ''' <summary>One of the form's private list views.</summary>
    Friend Function List(sName As String) As ListViewNF
        Return GetType(T).GetProperty(sName, flags).GetValue(f)
    End Function

    ''' <summary>The texts of one column of a list view, row by row.</summary>
    Protected Function Column(lv As ListView, i As Integer) As String()
        Return lv.Items.Cast(Of ListViewItem).Select(Function(l) l.SubItems(i).Text).ToArray()
    End Function

    ''' <summary>Calls one of the form's private handlers.</summary>
    Protected Sub Raise(sHandler As String, ParamArray args() As Object)
        GetType(T).GetMethod(sHandler, flags).Invoke(f, args)
    End Sub
End Class
