''' <summary>
''' Root of a stereo project: ON and OFF events plus four sources, whose descriptions come from
''' resources. Those descriptions go through cStereoSource.Descrizione, which clears the shared
''' flag, so Saved reads False after construction until it is set to True.
''' </summary>
Public Class cStereoCommand
    Public Evento_ON As New cStereoEvent
    Public Evento_OFF As New cStereoEvent

    Public Sorgente1 As New cStereoSource
    Public Sorgente2 As New cStereoSource
    Public Sorgente3 As New cStereoSource
    Public Sorgente4 As New cStereoSource

    Public Property Saved() As Boolean
        Get
            Saved = glSavedPrjStereo
        End Get
        Set(ByVal Value As Boolean)
            glSavedPrjStereo = Value
        End Set
    End Property
    Public Sub New()
        Sorgente1.Descrizione = My.Resources.SOURCE1
        Sorgente2.Descrizione = My.Resources.SOURCE2
        Sorgente3.Descrizione = My.Resources.SOURCE3
        Sorgente4.Descrizione = My.Resources.SOURCE4
    End Sub
End Class
