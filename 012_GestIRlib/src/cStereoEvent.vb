''' <summary>
''' Groups four command slots with a description and a NumCommand value. The constructor numbers the
''' slots 1 to 4 through Ordine, and that setter clears glSavedPrjStereo, so every new event marks
''' the project unsaved. Setting Descrizione or NumCommand also clears the flag.
''' </summary>
Public Class cStereoEvent
    Public evCommand1 As New cCommandStereo
    Public evCommand2 As New cCommandStereo
    Public evCommand3 As New cCommandStereo
    Public evCommand4 As New cCommandStereo
    Private mvarDescri As String = ""
    Private mvarNumCommand As Integer

    Public Property Descrizione() As String
        Get
            Descrizione = mvarDescri
        End Get
        Set(ByVal Value As String)
            mvarDescri = Value
            glSavedPrjStereo = False
        End Set
    End Property
    Public Property NumCommand() As Integer
        Get
            NumCommand = mvarNumCommand
        End Get
        Set(ByVal Value As Integer)
            mvarNumCommand = Value
            glSavedPrjStereo = False
        End Set
    End Property

    Public Sub New()

        evCommand1.Ordine = 1
        evCommand2.Ordine = 2
        evCommand3.Ordine = 3
        evCommand4.Ordine = 4
    End Sub


End Class
