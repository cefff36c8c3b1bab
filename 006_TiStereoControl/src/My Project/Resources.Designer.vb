Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' The project's string table (Resources.resx, Italian, with its English satellite).
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("TiStereoControl.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        ''' <summary>Looks up the string APPEND.</summary>
        Friend ReadOnly Property APPEND() As String
            Get
                Return ResourceManager.GetString("APPEND", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string WARNING.</summary>
        Friend ReadOnly Property WARNING() As String
            Get
                Return ResourceManager.GetString("WARNING", resourceCulture)
            End Get
        End Property

    End Module
End Namespace
