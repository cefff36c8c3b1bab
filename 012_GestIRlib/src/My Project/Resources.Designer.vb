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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("GestIRlib.Resources", GetType(Resources).Assembly)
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

        ''' <summary>Looks up the string ACQFREQOK.</summary>
        Friend ReadOnly Property ACQFREQOK() As String
            Get
                Return ResourceManager.GetString("ACQFREQOK", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string ACQOK.</summary>
        Friend ReadOnly Property ACQOK() As String
            Get
                Return ResourceManager.GetString("ACQOK", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string BRANDEXIST.</summary>
        Friend ReadOnly Property BRANDEXIST() As String
            Get
                Return ResourceManager.GetString("BRANDEXIST", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string BRANDKO.</summary>
        Friend ReadOnly Property BRANDKO() As String
            Get
                Return ResourceManager.GetString("BRANDKO", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string COMMAND.</summary>
        Friend ReadOnly Property COMMAND() As String
            Get
                Return ResourceManager.GetString("COMMAND", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string COMPILEDATA.</summary>
        Friend ReadOnly Property COMPILEDATA() As String
            Get
                Return ResourceManager.GetString("COMPILEDATA", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string DATAKO.</summary>
        Friend ReadOnly Property DATAKO() As String
            Get
                Return ResourceManager.GetString("DATAKO", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string DELAY.</summary>
        Friend ReadOnly Property DELAY() As String
            Get
                Return ResourceManager.GetString("DELAY", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string DELBRAND.</summary>
        Friend ReadOnly Property DELBRAND() As String
            Get
                Return ResourceManager.GetString("DELBRAND", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string DELCOMMAND.</summary>
        Friend ReadOnly Property DELCOMMAND() As String
            Get
                Return ResourceManager.GetString("DELCOMMAND", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string DELETESTEROCMD.</summary>
        Friend ReadOnly Property DELETESTEROCMD() As String
            Get
                Return ResourceManager.GetString("DELETESTEROCMD", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string DELNOTBRAND.</summary>
        Friend ReadOnly Property DELNOTBRAND() As String
            Get
                Return ResourceManager.GetString("DELNOTBRAND", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string DELNOTTYPOLOGY.</summary>
        Friend ReadOnly Property DELNOTTYPOLOGY() As String
            Get
                Return ResourceManager.GetString("DELNOTTYPOLOGY", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string DELREMOTECOMMAND.</summary>
        Friend ReadOnly Property DELREMOTECOMMAND() As String
            Get
                Return ResourceManager.GetString("DELREMOTECOMMAND", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string DELTYPOLOGY.</summary>
        Friend ReadOnly Property DELTYPOLOGY() As String
            Get
                Return ResourceManager.GetString("DELTYPOLOGY", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string DESCRI.</summary>
        Friend ReadOnly Property DESCRI() As String
            Get
                Return ResourceManager.GetString("DESCRI", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string DEVICENOTFOUND.</summary>
        Friend ReadOnly Property DEVICENOTFOUND() As String
            Get
                Return ResourceManager.GetString("DEVICENOTFOUND", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string DWNSEQ.</summary>
        Friend ReadOnly Property DWNSEQ() As String
            Get
                Return ResourceManager.GetString("DWNSEQ", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string EMPTYBRAND.</summary>
        Friend ReadOnly Property EMPTYBRAND() As String
            Get
                Return ResourceManager.GetString("EMPTYBRAND", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string EMPTYTIPOLOGY.</summary>
        Friend ReadOnly Property EMPTYTIPOLOGY() As String
            Get
                Return ResourceManager.GetString("EMPTYTIPOLOGY", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string EMPTYTYPOLOGY.</summary>
        Friend ReadOnly Property EMPTYTYPOLOGY() As String
            Get
                Return ResourceManager.GetString("EMPTYTYPOLOGY", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string ERRNOTDB.</summary>
        Friend ReadOnly Property ERRNOTDB() As String
            Get
                Return ResourceManager.GetString("ERRNOTDB", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string ERROPENFILE.</summary>
        Friend ReadOnly Property ERROPENFILE() As String
            Get
                Return ResourceManager.GetString("ERROPENFILE", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string ERROROPENPRJSTREO.</summary>
        Friend ReadOnly Property ERROROPENPRJSTREO() As String
            Get
                Return ResourceManager.GetString("ERROROPENPRJSTREO", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string ERRORSAVEPRJSTREO.</summary>
        Friend ReadOnly Property ERRORSAVEPRJSTREO() As String
            Get
                Return ResourceManager.GetString("ERRORSAVEPRJSTREO", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string ERR_NOTFILE2_OPEN.</summary>
        Friend ReadOnly Property ERR_NOTFILE2_OPEN() As String
            Get
                Return ResourceManager.GetString("ERR_NOTFILE2_OPEN", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string ERR_NOTFILEOK.</summary>
        Friend ReadOnly Property ERR_NOTFILEOK() As String
            Get
                Return ResourceManager.GetString("ERR_NOTFILEOK", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string ERR_NOTSAVEFILE.</summary>
        Friend ReadOnly Property ERR_NOTSAVEFILE() As String
            Get
                Return ResourceManager.GetString("ERR_NOTSAVEFILE", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string ERR_NOTSAVEFILENAME.</summary>
        Friend ReadOnly Property ERR_NOTSAVEFILENAME() As String
            Get
                Return ResourceManager.GetString("ERR_NOTSAVEFILENAME", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string EVENT_COMMAND.</summary>
        Friend ReadOnly Property EVENT_COMMAND() As String
            Get
                Return ResourceManager.GetString("EVENT_COMMAND", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string EVENT_CYCLE.</summary>
        Friend ReadOnly Property EVENT_CYCLE() As String
            Get
                Return ResourceManager.GetString("EVENT_CYCLE", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string EVENT_OFF.</summary>
        Friend ReadOnly Property EVENT_OFF() As String
            Get
                Return ResourceManager.GetString("EVENT_OFF", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string EVENT_ON.</summary>
        Friend ReadOnly Property EVENT_ON() As String
            Get
                Return ResourceManager.GetString("EVENT_ON", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string EXPORT.</summary>
        Friend ReadOnly Property EXPORT() As String
            Get
                Return ResourceManager.GetString("EXPORT", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string FINE.</summary>
        Friend ReadOnly Property FINE() As String
            Get
                Return ResourceManager.GetString("FINE", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string FIRSTCMD.</summary>
        Friend ReadOnly Property FIRSTCMD() As String
            Get
                Return ResourceManager.GetString("FIRSTCMD", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string FRWKO.</summary>
        Friend ReadOnly Property FRWKO() As String
            Get
                Return ResourceManager.GetString("FRWKO", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string IMPORT.</summary>
        Friend ReadOnly Property IMPORT() As String
            Get
                Return ResourceManager.GetString("IMPORT", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string MAKENEW.</summary>
        Friend ReadOnly Property MAKENEW() As String
            Get
                Return ResourceManager.GetString("MAKENEW", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string MARCA.</summary>
        Friend ReadOnly Property MARCA() As String
            Get
                Return ResourceManager.GetString("MARCA", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string MARCA_2.</summary>
        Friend ReadOnly Property MARCA_2() As String
            Get
                Return ResourceManager.GetString("MARCA_2", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string MASSIMA.</summary>
        Friend ReadOnly Property MASSIMA() As String
            Get
                Return ResourceManager.GetString("MASSIMA", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string MAXSELECTEDCMD.</summary>
        Friend ReadOnly Property MAXSELECTEDCMD() As String
            Get
                Return ResourceManager.GetString("MAXSELECTEDCMD", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string MEDIA.</summary>
        Friend ReadOnly Property MEDIA() As String
            Get
                Return ResourceManager.GetString("MEDIA", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string MINIMA.</summary>
        Friend ReadOnly Property MINIMA() As String
            Get
                Return ResourceManager.GetString("MINIMA", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string MODEL.</summary>
        Friend ReadOnly Property MODEL() As String
            Get
                Return ResourceManager.GetString("MODEL", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string NEWBRAND.</summary>
        Friend ReadOnly Property NEWBRAND() As String
            Get
                Return ResourceManager.GetString("NEWBRAND", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string NEWBRANDDESCRI.</summary>
        Friend ReadOnly Property NEWBRANDDESCRI() As String
            Get
                Return ResourceManager.GetString("NEWBRANDDESCRI", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string NEWCOMMAND.</summary>
        Friend ReadOnly Property NEWCOMMAND() As String
            Get
                Return ResourceManager.GetString("NEWCOMMAND", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string NEWTYPOLOGY.</summary>
        Friend ReadOnly Property NEWTYPOLOGY() As String
            Get
                Return ResourceManager.GetString("NEWTYPOLOGY", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string NEWTYPOLOGYDESCRI.</summary>
        Friend ReadOnly Property NEWTYPOLOGYDESCRI() As String
            Get
                Return ResourceManager.GetString("NEWTYPOLOGYDESCRI", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string NEXTCOMMAND.</summary>
        Friend ReadOnly Property NEXTCOMMAND() As String
            Get
                Return ResourceManager.GetString("NEXTCOMMAND", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string NOCMD4SEQ.</summary>
        Friend ReadOnly Property NOCMD4SEQ() As String
            Get
                Return ResourceManager.GetString("NOCMD4SEQ", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string NOCMD4TEST.</summary>
        Friend ReadOnly Property NOCMD4TEST() As String
            Get
                Return ResourceManager.GetString("NOCMD4TEST", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string NODBSYS.</summary>
        Friend ReadOnly Property NODBSYS() As String
            Get
                Return ResourceManager.GetString("NODBSYS", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string NOFREQ.</summary>
        Friend ReadOnly Property NOFREQ() As String
            Get
                Return ResourceManager.GetString("NOFREQ", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string NOFREQSTREOCTRL.</summary>
        Friend ReadOnly Property NOFREQSTREOCTRL() As String
            Get
                Return ResourceManager.GetString("NOFREQSTREOCTRL", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string NOFRW.</summary>
        Friend ReadOnly Property NOFRW() As String
            Get
                Return ResourceManager.GetString("NOFRW", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string NOTA.</summary>
        Friend ReadOnly Property NOTA() As String
            Get
                Return ResourceManager.GetString("NOTA", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string NOTEXPORT.</summary>
        Friend ReadOnly Property NOTEXPORT() As String
            Get
                Return ResourceManager.GetString("NOTEXPORT", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string NOTIMPORT.</summary>
        Friend ReadOnly Property NOTIMPORT() As String
            Get
                Return ResourceManager.GetString("NOTIMPORT", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string NOTOPENDBSYS.</summary>
        Friend ReadOnly Property NOTOPENDBSYS() As String
            Get
                Return ResourceManager.GetString("NOTOPENDBSYS", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string NOTOPENPORT.</summary>
        Friend ReadOnly Property NOTOPENPORT() As String
            Get
                Return ResourceManager.GetString("NOTOPENPORT", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string OLDPRJ.</summary>
        Friend ReadOnly Property OLDPRJ() As String
            Get
                Return ResourceManager.GetString("OLDPRJ", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string OPENDIALOG.</summary>
        Friend ReadOnly Property OPENDIALOG() As String
            Get
                Return ResourceManager.GetString("OPENDIALOG", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string OPENPRJSTEREO.</summary>
        Friend ReadOnly Property OPENPRJSTEREO() As String
            Get
                Return ResourceManager.GetString("OPENPRJSTEREO", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string OVERWRITECMD.</summary>
        Friend ReadOnly Property OVERWRITECMD() As String
            Get
                Return ResourceManager.GetString("OVERWRITECMD", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string PARAMKO.</summary>
        Friend ReadOnly Property PARAMKO() As String
            Get
                Return ResourceManager.GetString("PARAMKO", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string POTENZA.</summary>
        Friend ReadOnly Property POTENZA() As String
            Get
                Return ResourceManager.GetString("POTENZA", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string PRJSTEREONOTVALID.</summary>
        Friend ReadOnly Property PRJSTEREONOTVALID() As String
            Get
                Return ResourceManager.GetString("PRJSTEREONOTVALID", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string PRTOCOLLCRCERROR.</summary>
        Friend ReadOnly Property PRTOCOLLCRCERROR() As String
            Get
                Return ResourceManager.GetString("PRTOCOLLCRCERROR", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string PRTOCOLLDATAERROR.</summary>
        Friend ReadOnly Property PRTOCOLLDATAERROR() As String
            Get
                Return ResourceManager.GetString("PRTOCOLLDATAERROR", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string PRTOCOLLGENERALERROR.</summary>
        Friend ReadOnly Property PRTOCOLLGENERALERROR() As String
            Get
                Return ResourceManager.GetString("PRTOCOLLGENERALERROR", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string PRTOCOLLNO3FRAMEPUSH1.</summary>
        Friend ReadOnly Property PRTOCOLLNO3FRAMEPUSH1() As String
            Get
                Return ResourceManager.GetString("PRTOCOLLNO3FRAMEPUSH1", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string PRTOCOLLNO3FRAMEPUSH2.</summary>
        Friend ReadOnly Property PRTOCOLLNO3FRAMEPUSH2() As String
            Get
                Return ResourceManager.GetString("PRTOCOLLNO3FRAMEPUSH2", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string PRTOCOLLNOACK.</summary>
        Friend ReadOnly Property PRTOCOLLNOACK() As String
            Get
                Return ResourceManager.GetString("PRTOCOLLNOACK", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string PRTOCOLLNOANSWER.</summary>
        Friend ReadOnly Property PRTOCOLLNOANSWER() As String
            Get
                Return ResourceManager.GetString("PRTOCOLLNOANSWER", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string PRTOCOLLNOCONSISTENT.</summary>
        Friend ReadOnly Property PRTOCOLLNOCONSISTENT() As String
            Get
                Return ResourceManager.GetString("PRTOCOLLNOCONSISTENT", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string PRTOCOLLNODATALENGTH.</summary>
        Friend ReadOnly Property PRTOCOLLNODATALENGTH() As String
            Get
                Return ResourceManager.GetString("PRTOCOLLNODATALENGTH", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string PRTOCOLLNODATAPUSH1.</summary>
        Friend ReadOnly Property PRTOCOLLNODATAPUSH1() As String
            Get
                Return ResourceManager.GetString("PRTOCOLLNODATAPUSH1", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string PRTOCOLLNODATAPUSH2.</summary>
        Friend ReadOnly Property PRTOCOLLNODATAPUSH2() As String
            Get
                Return ResourceManager.GetString("PRTOCOLLNODATAPUSH2", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string PRTOCOLLNODEVICESYSTEM.</summary>
        Friend ReadOnly Property PRTOCOLLNODEVICESYSTEM() As String
            Get
                Return ResourceManager.GetString("PRTOCOLLNODEVICESYSTEM", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string PRTOCOLLNOOBJECTTYPE.</summary>
        Friend ReadOnly Property PRTOCOLLNOOBJECTTYPE() As String
            Get
                Return ResourceManager.GetString("PRTOCOLLNOOBJECTTYPE", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string PRTOCOLLOK.</summary>
        Friend ReadOnly Property PRTOCOLLOK() As String
            Get
                Return ResourceManager.GetString("PRTOCOLLOK", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string PRTOCOLLPARAMNOTENOUGH.</summary>
        Friend ReadOnly Property PRTOCOLLPARAMNOTENOUGH() As String
            Get
                Return ResourceManager.GetString("PRTOCOLLPARAMNOTENOUGH", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string PRTOCOLLUNEXPECTEDERROR.</summary>
        Friend ReadOnly Property PRTOCOLLUNEXPECTEDERROR() As String
            Get
                Return ResourceManager.GetString("PRTOCOLLUNEXPECTEDERROR", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string PUSH1.</summary>
        Friend ReadOnly Property PUSH1() As String
            Get
                Return ResourceManager.GetString("PUSH1", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string PUSH1KO.</summary>
        Friend ReadOnly Property PUSH1KO() As String
            Get
                Return ResourceManager.GetString("PUSH1KO", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string PUSH1KOSTREOCTRL.</summary>
        Friend ReadOnly Property PUSH1KOSTREOCTRL() As String
            Get
                Return ResourceManager.GetString("PUSH1KOSTREOCTRL", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string PUSH2.</summary>
        Friend ReadOnly Property PUSH2() As String
            Get
                Return ResourceManager.GetString("PUSH2", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string PUSH2KO.</summary>
        Friend ReadOnly Property PUSH2KO() As String
            Get
                Return ResourceManager.GetString("PUSH2KO", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string PUSH2KOSTREOCTRL.</summary>
        Friend ReadOnly Property PUSH2KOSTREOCTRL() As String
            Get
                Return ResourceManager.GetString("PUSH2KOSTREOCTRL", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string PUSHNEXT.</summary>
        Friend ReadOnly Property PUSHNEXT() As String
            Get
                Return ResourceManager.GetString("PUSHNEXT", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string PUSHNEXTAFTERERROR.</summary>
        Friend ReadOnly Property PUSHNEXTAFTERERROR() As String
            Get
                Return ResourceManager.GetString("PUSHNEXTAFTERERROR", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string QUERYDELETEREMOTECOMMAND.</summary>
        Friend ReadOnly Property QUERYDELETEREMOTECOMMAND() As String
            Get
                Return ResourceManager.GetString("QUERYDELETEREMOTECOMMAND", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string QUERYIMPORTSTEREOCMD.</summary>
        Friend ReadOnly Property QUERYIMPORTSTEREOCMD() As String
            Get
                Return ResourceManager.GetString("QUERYIMPORTSTEREOCMD", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string QUERYTOOPENFILESTEREO.</summary>
        Friend ReadOnly Property QUERYTOOPENFILESTEREO() As String
            Get
                Return ResourceManager.GetString("QUERYTOOPENFILESTEREO", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string QUESTIONDWN.</summary>
        Friend ReadOnly Property QUESTIONDWN() As String
            Get
                Return ResourceManager.GetString("QUESTIONDWN", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string QUESTIONIMPORTUPDDB.</summary>
        Friend ReadOnly Property QUESTIONIMPORTUPDDB() As String
            Get
                Return ResourceManager.GetString("QUESTIONIMPORTUPDDB", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string QUESTIONREACQ.</summary>
        Friend ReadOnly Property QUESTIONREACQ() As String
            Get
                Return ResourceManager.GetString("QUESTIONREACQ", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string REACQREMOTECOMMAND.</summary>
        Friend ReadOnly Property REACQREMOTECOMMAND() As String
            Get
                Return ResourceManager.GetString("REACQREMOTECOMMAND", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string RXDATA.</summary>
        Friend ReadOnly Property RXDATA() As String
            Get
                Return ResourceManager.GetString("RXDATA", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string SAVEAS.</summary>
        Friend ReadOnly Property SAVEAS() As String
            Get
                Return ResourceManager.GetString("SAVEAS", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string SAVEASPRJSTEREO.</summary>
        Friend ReadOnly Property SAVEASPRJSTEREO() As String
            Get
                Return ResourceManager.GetString("SAVEASPRJSTEREO", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string SAVEPRJSTEREO.</summary>
        Friend ReadOnly Property SAVEPRJSTEREO() As String
            Get
                Return ResourceManager.GetString("SAVEPRJSTEREO", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string SEC.</summary>
        Friend ReadOnly Property SEC() As String
            Get
                Return ResourceManager.GetString("SEC", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string SELECTTYPE.</summary>
        Friend ReadOnly Property SELECTTYPE() As String
            Get
                Return ResourceManager.GetString("SELECTTYPE", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string SOURCE1.</summary>
        Friend ReadOnly Property SOURCE1() As String
            Get
                Return ResourceManager.GetString("SOURCE1", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string SOURCE2.</summary>
        Friend ReadOnly Property SOURCE2() As String
            Get
                Return ResourceManager.GetString("SOURCE2", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string SOURCE3.</summary>
        Friend ReadOnly Property SOURCE3() As String
            Get
                Return ResourceManager.GetString("SOURCE3", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string SOURCE4.</summary>
        Friend ReadOnly Property SOURCE4() As String
            Get
                Return ResourceManager.GetString("SOURCE4", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string TEST.</summary>
        Friend ReadOnly Property TEST() As String
            Get
                Return ResourceManager.GetString("TEST", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string TESTEVENTO.</summary>
        Friend ReadOnly Property TESTEVENTO() As String
            Get
                Return ResourceManager.GetString("TESTEVENTO", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string TIPOLOGIA.</summary>
        Friend ReadOnly Property TIPOLOGIA() As String
            Get
                Return ResourceManager.GetString("TIPOLOGIA", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string TYPEDESCRIPTION.</summary>
        Friend ReadOnly Property TYPEDESCRIPTION() As String
            Get
                Return ResourceManager.GetString("TYPEDESCRIPTION", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string TYPEMODEL.</summary>
        Friend ReadOnly Property TYPEMODEL() As String
            Get
                Return ResourceManager.GetString("TYPEMODEL", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string TYPOLOGYEXIST.</summary>
        Friend ReadOnly Property TYPOLOGYEXIST() As String
            Get
                Return ResourceManager.GetString("TYPOLOGYEXIST", resourceCulture)
            End Get
        End Property

        ''' <summary>Looks up the string WAITFOR2PUSH.</summary>
        Friend ReadOnly Property WAITFOR2PUSH() As String
            Get
                Return ResourceManager.GetString("WAITFOR2PUSH", resourceCulture)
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
