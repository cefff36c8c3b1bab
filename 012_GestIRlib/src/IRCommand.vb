''' <summary>
''' Holds one infrared command: its Guid identity, descriptive text, two byte-sized carrier settings
''' and two byte buffers. The constructor sizes the header buffer at 32 bytes and the data buffer at
''' 768 bytes. The array properties hand out and accept the arrays themselves, so callers share the
''' stored buffers.
''' </summary>
Public Class IRCommand

    Private mvar_CLID As System.Guid
    Private mvar_Brand As String
    Private mvar_Model As String
    Private mvar_Name As String
    ''' <summary>
    ''' Byte keeps Duty and Freq between 0 and 255.
    ''' </summary>
    Private mvar_Duty As Byte
    Private mvar_Freq As Byte
    Private mvar_Typology As String
    Private mvar_Herader() As Byte
    Private mvar_Data() As Byte

    Public Shadows Property CLID() As System.Guid
        Get
            CLID = mvar_CLID
        End Get
        Set(ByVal Value As System.Guid)
            mvar_CLID = Value
        End Set
    End Property

    Public Shadows Property Brand() As String
        Get
            Brand = mvar_Brand
        End Get
        Set(ByVal Value As String)
            mvar_Brand = Value
        End Set
    End Property
    Public Property Model() As String
        Get
            Model = mvar_Model
        End Get
        Set(ByVal Value As String)
            mvar_Model = Value
        End Set
    End Property
    Public Property Name() As String
        Get
            Name = mvar_Name
        End Get
        Set(ByVal Value As String)
            mvar_Name = Value
        End Set
    End Property
    Public Property Typology() As String
        Get
            Typology = mvar_Typology
        End Get
        Set(ByVal Value As String)
            mvar_Typology = Value
        End Set
    End Property
    Public Property Duty() As Byte
        Get
            Duty = mvar_Duty
        End Get
        Set(ByVal Value As Byte)
            mvar_Duty = Value
        End Set
    End Property
    Public Property Freq() As Byte
        Get
            Freq = mvar_Freq
        End Get
        Set(ByVal Value As Byte)
            mvar_Freq = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the stored array itself, not a copy, so writing into it changes this
    ''' command's bytes; the setter takes any length, or Nothing, without checking.
    ''' </summary>
    Public Property Herader() As Byte()
        Get
            Herader = mvar_Herader
        End Get
        Set(ByVal Value() As Byte)
            mvar_Herader = Value
        End Set
    End Property
    Public Property Data() As Byte()
        Get
            Data = mvar_Data
        End Get
        Set(ByVal Value() As Byte)
            mvar_Data = Value
        End Set
    End Property

    Public Sub New()
        ' ReDim takes the upper bound, so 31 gives 32 zeroed bytes (indices 0 to 31), and 767
        ' below gives 768.
        ReDim mvar_Herader(31)
        ReDim mvar_Data(767)
    End Sub

End Class
