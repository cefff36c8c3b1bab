Imports System.Reflection

''' <summary>
''' Test helper: plays the user in the modal dialogs a job opens. A timer closes every message box
''' and hands the topmost other dialog to the given action, one call at a time.
''' </summary>
Friend NotInheritable Class UserRobot
    Implements IDisposable

    Private WithEvents _timer As New Timer
    Private ReadOnly _act As Action(Of Form)
    Private _busy As Boolean

    Public Sub New(ByVal act As Action(Of Form))
        _act = act
        _timer.Interval = 50
        _timer.Start()
    End Sub

    Private Sub _timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _timer.Tick
        Dim forms As New List(Of Form)(Application.OpenForms.Cast(Of Form))
        For Each f As Form In forms
            If f.GetType().Name = "MessageBoxForm" Then
                f.Close()
                Return
            End If
        Next
        If _busy Then Return
        For i As Integer = forms.Count - 1 To 0 Step -1
            If forms(i).Modal AndAlso forms(i).Visible Then
                ' Run outside the Tick handler: Mono holds the timer back while its handler
                ' runs, and the action may open message boxes.
                Dim f As Form = forms(i)
                _busy = True
                f.BeginInvoke(New MethodInvoker(Sub()
                                                    Try
                                                        _act(f)
                                                    Finally
                                                        _busy = False
                                                    End Try
                                                End Sub))
                Return
            End If
        Next
    End Sub

    ''' <summary>A control of a form, found by its name.</summary>
    Public Shared Function Ctl(ByVal f As Control, ByVal name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function

    ''' <summary>A member the library keeps to itself (Friend field or property, or Private method).</summary>
    Public Shared Function Member(ByVal obj As Object, ByVal name As String) As Object
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim t As Type = If(TypeOf obj Is Type, DirectCast(obj, Type), obj.GetType())
        Dim p As PropertyInfo = t.GetProperty(name, flags)
        If p IsNot Nothing Then Return p.GetValue(If(TypeOf obj Is Type, Nothing, obj), Nothing)
        Return t.GetField(name, flags).GetValue(If(TypeOf obj Is Type, Nothing, obj))
    End Function

    Public Shared Sub Invoke(ByVal obj As Object, ByVal name As String, ByVal ParamArray args() As Object)
        obj.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(obj, args)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Stop()
        _timer.Dispose()
    End Sub
End Class
