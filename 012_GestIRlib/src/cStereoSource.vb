''' <summary>
''' A named source holding two events, CommandEvent and CycleEvent; setting its description clears
''' the shared saved flag.
''' </summary>
Public Class cStereoSource
    Private mvarDescri As String = ""
    Public CommandEvent As New cStereoEvent
    Public CycleEvent As New cStereoEvent

    Public Property Descrizione() As String
        Get
            Descrizione = mvarDescri
        End Get
        Set(ByVal Value As String)
            mvarDescri = Value
            glSavedPrjStereo = False
        End Set
    End Property

End Class
