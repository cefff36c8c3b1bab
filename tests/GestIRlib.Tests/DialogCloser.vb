Imports System.Windows.Forms

''' <summary>
''' Test helper: closes the message boxes a job opens (they are modal), keeping their captions
''' and texts, so a job that warns the user can run to its end.
''' </summary>
Friend NotInheritable Class DialogCloser
    Implements IDisposable

    Private ReadOnly _keep As Form
    Private WithEvents _timer As New Timer
    Public ReadOnly Shown As New List(Of String)

    Public Sub New(ByVal keep As Form)
        _keep = keep
        _timer.Interval = 100
        _timer.Start()
    End Sub

    Private Sub _timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _timer.Tick
        For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form))
            If f IsNot _keep AndAlso f.Modal Then
                Shown.Add(f.Text)
                f.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Stop()
        _timer.Dispose()
    End Sub
End Class
