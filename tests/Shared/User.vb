Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Test helper, linked into the VB test projects: plays the user in the modal dialogs a job opens.
''' A timer gives every message box the answer given (its text is kept) and hands the topmost other
''' modal dialog, once idle (its Close button enabled), to the given action, one call at a time.
''' </summary>
Friend NotInheritable Class User
    Implements IDisposable

    Private WithEvents _timer As New Timer With {.Interval = 50}
    Private ReadOnly _answer As DialogResult
    Private ReadOnly _act As Action(Of Form)
    Private _busy As Boolean
    Public ReadOnly Messages As New List(Of String)

    Public Sub New(ByVal answer As DialogResult, Optional ByVal act As Action(Of Form) = Nothing)
        _answer = answer
        _act = act
        _timer.Start()
    End Sub

    Private Sub _timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _timer.Tick
        Dim forms As List(Of Form) = Application.OpenForms.Cast(Of Form).ToList()
        For Each f As Form In forms
            If f.GetType().Name = "MessageBoxForm" Then
                Messages.Add(CStr(Member(f, "msgbox_text")))
                f.DialogResult = _answer
                Return
            End If
        Next
        If _busy OrElse _act Is Nothing Then Return
        Dim top As Form = forms.LastOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso f.Controls.Find("cmdClose", True).All(Function(c) c.Enabled))
        If top Is Nothing Then Return
        ' Run outside the Tick handler: Mono holds the timer back while its handler runs, and the
        ' action may open message boxes.
        _busy = True
        top.BeginInvoke(New MethodInvoker(Sub()
                                              Try
                                                  _act(top)
                                              Finally
                                                  _busy = False
                                              End Try
                                          End Sub))
    End Sub

    ''' <summary>A control of a form, found by its name.</summary>
    Public Shared Function Ctl(ByVal f As Control, ByVal name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function

    ''' <summary>A member a program keeps to itself (Friend field or property), or a static one of a type.</summary>
    Public Shared Function Member(ByVal obj As Object, ByVal name As String) As Object
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic
        Dim t As Type = If(TypeOf obj Is Type, DirectCast(obj, Type), obj.GetType())
        If TypeOf obj Is Type Then obj = Nothing
        Dim p As PropertyInfo = t.GetProperty(name, flags)
        If p IsNot Nothing Then Return p.GetValue(obj, Nothing)
        Return t.GetField(name, flags).GetValue(obj)
    End Function

    ''' <summary>Calls a method a program keeps to itself.</summary>
    Public Shared Function Invoke(ByVal obj As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return obj.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(obj, args)
    End Function

    ''' <summary>Clicks a menu command (the UICommand field of that name) as its menu item does.</summary>
    Public Shared Sub Click(ByVal owner As Object, ByVal command As String)
        Invoke(Member(owner, command), "PerformClick")
    End Sub

    ''' <summary>Picks path in a file dialog (Mono's, whose file name box is its last plain combo box).</summary>
    Public Shared Function PickFile(ByVal path As String) As Action(Of Form)
        Return Sub(f)
                   f.Controls.OfType(Of ComboBox).Last(Function(c) c.GetType() Is GetType(ComboBox)).Text = path
                   DirectCast(f.AcceptButton, Button).PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' Runs a program through its Main with the switches given; once its main form (a T) shows, with
    ''' no message on the way, play acts on it and closes it. A failure of play, or a form left open,
    ''' ends the program and is thrown.
    ''' </summary>
    Public Shared Sub Run(Of T As Form)(ByVal play As Action(Of T), ByVal ParamArray switches() As String)
        Dim failure As New Exception("the program ended before its main form showed")
        Dim starting As New User(DialogResult.OK)
        Dim idle As EventHandler = Nothing
        idle = Sub(s, e)
                   Dim f As T = Application.OpenForms.OfType(Of T).FirstOrDefault()
                   If f Is Nothing OrElse Not f.Visible Then Return
                   RemoveHandler Application.Idle, idle
                   starting.Dispose()
                   Try
                       Assert.Empty(starting.Messages)
                       play(f)
                       Assert.True(f.IsDisposed, "the program is still open")
                       failure = Nothing
                   Catch ex As Exception
                       failure = ex
                       f.Dispose()
                   End Try
               End Sub
        AddHandler Application.Idle, idle
        GetType(T).Assembly.EntryPoint.Invoke(Nothing, {switches})
        RemoveHandler Application.Idle, idle
        starting.Dispose()
        If failure IsNot Nothing Then Throw failure
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Stop()
        _timer.Dispose()
    End Sub

    ''' <summary>
    ''' The keys the IR device sends while act runs, read from its log as the programs' /LOG writes it.
    ''' </summary>
    Public Shared Function Sent(ByVal act As Action) As String()
        Dim log As New IO.StringWriter
        Dim listener As New Diagnostics.TextWriterTraceListener(log)
        Dim logOn As Boolean = GestIRlib.ModGen.glLog
        Diagnostics.Trace.Listeners.Add(listener)
        GestIRlib.ModGen.glLog = True
        GestIRlib.ModGen.IRManager.Log = True
        Try
            act()
        Finally
            Diagnostics.Trace.Listeners.Remove(listener)
            GestIRlib.ModGen.glLog = logOn
            GestIRlib.ModGen.IRManager.Log = logOn
        End Try
        Return log.ToString().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).
            Where(Function(l) l.StartsWith("GestIR: Sent ")).Select(Function(l) l.Substring(13).Trim()).ToArray()
    End Function
End Class
