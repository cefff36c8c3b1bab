Imports System.Reflection

''' <summary>
''' Test helper: plays the user in the modal dialogs a job opens. Message boxes get the answer
''' given (their texts are kept); any other modal dialog is handed to the given action once it is
''' idle (its Close button enabled).
''' </summary>
Friend NotInheritable Class User
    Implements IDisposable

    Private WithEvents _timer As New Timer With {.Interval = 50}
    Private ReadOnly _answer As DialogResult
    Private ReadOnly _act As Action(Of Form)
    Public ReadOnly Messages As New List(Of String)

    Public Sub New(ByVal answer As DialogResult, Optional ByVal act As Action(Of Form) = Nothing)
        _answer = answer
        _act = act
        _timer.Start()
    End Sub

    Private Sub _timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)))
                f.DialogResult = _answer
            ElseIf f.Modal AndAlso _act IsNot Nothing AndAlso f.Controls.Find("cmdClose", True).All(Function(c) c.Enabled) Then
                _act(f)
            End If
        Next
    End Sub

    ''' <summary>Calls a member the library keeps to itself.</summary>
    Public Shared Function Invoke(ByVal obj As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return obj.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(obj, args)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Stop()
        _timer.Dispose()
    End Sub
End Class
