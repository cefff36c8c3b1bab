' Holds the data of one stereo command: two GUIDs, descriptive strings, timing and signal
' integers, and two raw byte buffers. Most setters clear the shared glSavedPrjStereo flag, so any
' edit through them marks the project as unsaved. Selected, ToImport and ID_REMOTE_COMMAND are the
' exceptions and leave the flag as it is. Instances sit in the four slots of each cStereoEvent,
' which numbers them through Ordine. Option Strict Off is what lets Copy assign the Object from
' MemberwiseClone to its typed result without a cast.
Option Strict Off
Option Explicit On
Public Class cCommandStereo
    Private mvarTipo As String ' local copy
    Private mvarCLSID As Guid ' local copy
    Private mvarDelay As Integer ' local copy
    Private mvarDescrizione As String ' local copy
    Private mvarDuty As Integer ' local copy
    Private mvarFreq As Integer ' local copy
    Private mvar As Integer
    Private mvarMarca As String ' local copy
    Private mvarModello As String ' local copy
    Private mvarPotenza As Integer ' local copy
    Private mvarComando As String ' local copy
    Private mvarValid As Boolean ' local copy
    Private mvarOrdine As Integer 'local copy
    Private mvarParamData() As Byte 'local copy
    Private mvarRowData() As Byte 'local copy
    Private mvarToImport As Boolean 'local copy
    Private mvarSelected As Boolean
    Private mvarID_REMOTE_COMMAND As Guid
    Public Function Copy() As cCommandStereo
        ' This is a shallow clone. Value fields and strings are duplicated, but the clone shares
        ' the ParamData and RowData arrays with the original, so changing a byte in one also
        ' changes the other. Cloning does not touch glSavedPrjStereo.
        Copy = Me.MemberwiseClone
    End Function

    ''' <summary>
    ''' Changing the selection does not mark the project unsaved.
    ''' </summary>
    Public Property Selected() As Boolean
        Get
            Selected = mvarSelected
        End Get
        Set(ByVal Value As Boolean)
            mvarSelected = Value
        End Set
    End Property
    ''' <summary>
    ''' Like Selected, this flag does not clear glSavedPrjStereo when set.
    ''' </summary>
    Public Property ToImport() As Boolean
        Get
            ToImport = mvarToImport
        End Get
        Set(ByVal Value As Boolean)
            mvarToImport = Value
        End Set
    End Property
    Public Property ParamData() As Byte()
        Get
            ParamData = mvarParamData
        End Get
        Set(ByVal Value() As Byte)
            ' The caller's array is stored by reference. Later writes into that same array show up
            ' here without clearing the saved flag, because only this assignment clears it.
            mvarParamData = Value
            glSavedPrjStereo = False
        End Set
    End Property
    Public Property RowData() As Byte()
        Get
            RowData = mvarRowData
        End Get
        Set(ByVal Value() As Byte)
            mvarRowData = Value
            glSavedPrjStereo = False
        End Set
    End Property
    ''' <summary>
    ''' Position of the command within its event; cStereoEvent assigns 1 to 4. Since this setter
    ''' clears the saved flag, building an event already marks the project unsaved.
    ''' </summary>
    Public Property Ordine() As Integer
        Get
            Ordine = mvarOrdine
        End Get
        Set(ByVal Value As Integer)
            mvarOrdine = Value
            glSavedPrjStereo = False
        End Set
    End Property
    Public Property Valid() As Boolean
        Get
            Valid = mvarValid
        End Get
        Set(ByVal Value As Boolean)
            mvarValid = Value
            glSavedPrjStereo = False
        End Set
    End Property
    ''' <summary>
    ''' Unlike CLSID, changing this GUID leaves glSavedPrjStereo unchanged.
    ''' </summary>
    Public Property ID_REMOTE_COMMAND() As Guid
        Get
            ID_REMOTE_COMMAND = mvarID_REMOTE_COMMAND
        End Get
        Set(ByVal Value As Guid)
            mvarID_REMOTE_COMMAND = Value
        End Set
    End Property
    Public Property CLSID() As Guid
        Get
            CLSID = mvarCLSID
        End Get
        Set(ByVal Value As Guid)
            mvarCLSID = Value
            glSavedPrjStereo = False
        End Set
    End Property
    Public Property Comando() As String
        Get
            Comando = mvarComando
        End Get
        Set(ByVal Value As String)
            mvarComando = Value
            glSavedPrjStereo = False
        End Set
    End Property
    Public Property Tipo() As String
        Get
            Tipo = mvarTipo
        End Get
        Set(ByVal Value As String)
            mvarTipo = Value
            glSavedPrjStereo = False
        End Set
    End Property
    Public Property Marca() As String
        Get
            Marca = mvarMarca
        End Get
        Set(ByVal Value As String)
            mvarMarca = Value
            glSavedPrjStereo = False
        End Set
    End Property
    Public Property Modello() As String
        Get
            Modello = mvarModello
        End Get
        Set(ByVal Value As String)
            mvarModello = Value
            glSavedPrjStereo = False
        End Set
    End Property
    Public Property Descrizione() As String
        Get
            Descrizione = mvarDescrizione
        End Get
        Set(ByVal Value As String)
            mvarDescrizione = Value
            glSavedPrjStereo = False
        End Set
    End Property
    Public Property Freq() As Integer
        Get
            Freq = mvarFreq
        End Get
        Set(ByVal Value As Integer)
            mvarFreq = Value
            glSavedPrjStereo = False
        End Set
    End Property
    Public Property Duty() As Integer
        Get
            Duty = mvarDuty
        End Get
        Set(ByVal Value As Integer)
            mvarDuty = Value
            glSavedPrjStereo = False
        End Set
    End Property
    Public Property Potenza() As Integer
        Get
            Potenza = mvarPotenza
        End Get
        Set(ByVal Value As Integer)
            mvarPotenza = Value
            glSavedPrjStereo = False
        End Set
    End Property
    Public Property Delay() As Integer
        Get
            Delay = mvarDelay
        End Get
        Set(ByVal Value As Integer)
            mvarDelay = Value
            glSavedPrjStereo = False
        End Set
    End Property
    ''' <summary>
    ''' Fields are written directly rather than through the properties, so constructing a command
    ''' leaves glSavedPrjStereo untouched. Strings start empty rather than Nothing, and Delay starts
    ''' at 3. The remaining integers, GUIDs, flags and arrays keep their language defaults.
    ''' </summary>
    Public Sub New()
        mvarTipo = ""
        mvarDescrizione = ""
        mvarMarca = ""
        mvarModello = ""
        mvarComando = ""
        mvarTipo = ""
        mvarDelay = 3
        mvarDescrizione = ""
        mvarMarca = ""
        mvarModello = ""
        mvarPotenza = 0
        mvarComando = ""
        mvarValid = False
    End Sub


End Class
