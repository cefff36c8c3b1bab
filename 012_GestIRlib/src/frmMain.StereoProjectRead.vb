' Reads a stereo-control project saved as XML and rebuilds the global glStereoCommand from it.
' ReadXMLPrjStereo walks the children of a top-level CONFIGURATORE element. It checks the KEY and
' VER_SW entries, then routes each COMANDO_1 to COMANDO_4 node of the ON and OFF events, and of
' the four sources' command and cycle events, to LoadXMLSteroCommand, which copies one command's
' fields into the chosen slot. The children must come in order: KEY before any event or source
' section, and VER_SW before those sections too, because VER_SW replaces glStereoCommand. Any
' exception raised while parsing ends the whole load with an error box and a False result.
Imports System.Data.SqlClient
Imports System.Xml
Imports System.Xml.XPath

Imports GestIRlib.ModGen
Imports GestIRlib.FunctionUsb
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.UserControl

#Region " PROGETTO XML "
    ''' <summary>
    ''' Returns True only when the whole document was walked without an exception and the user did
    ''' not decline the old-version prompt; otherwise it returns False. Element names are compared
    ''' upper-cased, so tag case does not matter, and elements with unknown names are skipped
    ''' silently. Only elements directly under a top-level CONFIGURATORE are examined; deeper
    ''' structure is read only inside the known sections.
    ''' </summary>
    Private Function ReadXMLPrjStereo(ByVal myFile As String) As Boolean
        ' Stays False unless execution reaches the last line of the Try block, so every early exit
        ' and every caught error yields False.
        Dim ret As Boolean
        Dim myStr() As String

        ' First holds the message box answer, then is overwritten by each LoadXMLSteroCommand
        ' result converted from Boolean to Integer (True becomes -1, False becomes 0).
        Dim RetValue As Integer

        ' Major version number. It starts at 0, so a file whose VER_SW is empty keeps 0 and counts
        ' as older than 2.
        Dim myVersion As Integer
        Dim myXMLDocument As New XmlDocument()
        ' With XmlResolver set to Nothing, Load does not fetch external DTDs or entities that the
        ' file refers to.
        myXMLDocument.XmlResolver = Nothing


        Try
            'apertura del file
            myXMLDocument.Load(myFile)

            Dim MainNode As XmlNode
            Dim ConfigNode As XmlNode
            Dim CurrNode As XmlNode
            Dim SubNode As XmlNode

            Dim myComandoStereo As cCommandStereo

            ' Set by a KEY of TISTEREOCONTROL. Every event and source section checks it, so KEY
            ' must appear earlier in the file than those sections.
            Dim myTIS As Boolean = False
            '----------------------------
            For Each MainNode In myXMLDocument.ChildNodes
                ' At document level ChildNodes also holds the XML declaration and any comments;
                ' only an element named CONFIGURATORE matches here.
                Select Case UCase(MainNode.Name)
                    Case "CONFIGURATORE"
                        For Each ConfigNode In MainNode.ChildNodes
                            Select Case UCase(ConfigNode.Name)

                                Case "KEY"
                                    Select Case UCase(ConfigNode.InnerText)
                                        ' The KEY text is compared upper-cased, so tistereocontrol
                                        ' also matches; any other key text leaves myTIS as it was.
                                        Case "TISTEREOCONTROL"
                                            myTIS = True
                                    End Select

                                ' Runs wherever VER_SW appears among CONFIGURATORE's children; a
                                ' second VER_SW element would prompt again and replace
                                ' glStereoCommand again.
                                Case "VER_SW"
                                    If ConfigNode.InnerText <> "" Then
                                        ' Only the text before the first dot is used. "1.9" gives
                                        ' Val("1") = 1, "2.05" gives 2, and text with no leading
                                        ' digits gives 0.
                                        myStr = Split(ConfigNode.InnerText, ".")
                                        myVersion = CInt(Val(myStr(0)))
                                    End If

                                    ' The prompt appears only when the major version is below 2
                                    ' and mvar_brand equals 10. For example, version "1.9" with
                                    ' mvar_brand 10 asks the user, while "1.9" with any other
                                    ' brand is treated as an automatic Yes.
                                    If myVersion < 2 And mvar_brand = 10 Then
                                        RetValue = MsgBox(My.Resources.Resources.OLDPRJ, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.WARNING)
                                    Else
                                        RetValue = MsgBoxResult.Yes
                                    End If

                                    If RetValue <> MsgBoxResult.Yes Then
                                        ret = False
                                        ' Exit Try skips both the ret = True line and the Catch
                                        ' block, so a declined prompt returns False without
                                        ' showing an error message.
                                        Exit Try
                                    Else
                                        ' Each accepted VER_SW creates a fresh glStereoCommand.
                                        ' Sections placed before VER_SW in the file are written
                                        ' into the previous object and then lost when it is
                                        ' replaced here.
                                        glStereoCommand = New cStereoCommand
                                    End If

                                Case "EVENTO_ON"
                                    If myTIS = False Then
                                        ' Err.Raise inside the Try throws an exception. A section
                                        ' met before the TIS key therefore aborts the load through
                                        ' the Catch block, with the PRJSTEREONOTVALID text in the
                                        ' message.
                                        Err.Raise(10001, , My.Resources.Resources.PRJSTEREONOTVALID)
                                    End If
                                    ' Each COMANDO_n child selects the matching slot of the ON
                                    ' event and passes it, with its node, to LoadXMLSteroCommand.
                                    ' A slot whose node is absent is left untouched, and a
                                    ' repeated COMANDO_n is loaded again into the same slot.
                                    For Each CurrNode In ConfigNode.ChildNodes
                                        Select Case UCase(CurrNode.Name)
                                            Case "COMANDO_1"
                                                myComandoStereo = glStereoCommand.Evento_ON.evCommand1
                                                RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                            Case "COMANDO_2"
                                                myComandoStereo = glStereoCommand.Evento_ON.evCommand2
                                                RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                            Case "COMANDO_3"
                                                myComandoStereo = glStereoCommand.Evento_ON.evCommand3
                                                RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                            Case "COMANDO_4"
                                                myComandoStereo = glStereoCommand.Evento_ON.evCommand4
                                                RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                        End Select
                                    Next

                                ' Same mapping as EVENTO_ON, but into the OFF event's four command
                                ' slots, with the same TIS key check first.
                                Case "EVENTO_OFF"
                                    If myTIS = False Then
                                        Err.Raise(10001, , My.Resources.Resources.PRJSTEREONOTVALID)
                                    End If
                                    For Each CurrNode In ConfigNode.ChildNodes
                                        Select Case UCase(CurrNode.Name)
                                            Case "COMANDO_1"
                                                myComandoStereo = glStereoCommand.Evento_OFF.evCommand1
                                                RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                            Case "COMANDO_2"
                                                myComandoStereo = glStereoCommand.Evento_OFF.evCommand2
                                                RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                            Case "COMANDO_3"
                                                myComandoStereo = glStereoCommand.Evento_OFF.evCommand3
                                                RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                            Case "COMANDO_4"
                                                myComandoStereo = glStereoCommand.Evento_OFF.evCommand4
                                                RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                        End Select
                                    Next

                                ' A source section holds a description and two events:
                                ' EVENTO_COMANDO maps to CommandEvent and EVENTO_CICLAMENTO maps
                                ' to CycleEvent, each with up to four commands. SORGENTE_2 to
                                ' SORGENTE_4 repeat this layout for their own sources.
                                Case "SORGENTE_1"
                                    If myTIS = False Then
                                        Err.Raise(10001, , My.Resources.Resources.PRJSTEREONOTVALID)
                                    End If
                                    For Each SubNode In ConfigNode.ChildNodes
                                        Select Case UCase(SubNode.Name)
                                            Case "DESCRIZIONE"
                                                ' The description is copied as raw text; an empty
                                                ' element gives an empty string.
                                                glStereoCommand.Sorgente1.Descrizione = SubNode.InnerText
                                            Case "EVENTO_COMANDO"
                                                'EVENTO
                                                For Each CurrNode In SubNode.ChildNodes
                                                    Select Case UCase(CurrNode.Name)
                                                        Case "COMANDO_1"
                                                            myComandoStereo = glStereoCommand.Sorgente1.CommandEvent.evCommand1
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                        Case "COMANDO_2"
                                                            myComandoStereo = glStereoCommand.Sorgente1.CommandEvent.evCommand2
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                        Case "COMANDO_3"
                                                            myComandoStereo = glStereoCommand.Sorgente1.CommandEvent.evCommand3
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                        Case "COMANDO_4"
                                                            myComandoStereo = glStereoCommand.Sorgente1.CommandEvent.evCommand4
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                    End Select
                                                Next
                                            Case "EVENTO_CICLAMENTO"
                                                'EVENTO
                                                For Each CurrNode In SubNode.ChildNodes
                                                    Select Case UCase(CurrNode.Name)
                                                        Case "COMANDO_1"
                                                            myComandoStereo = glStereoCommand.Sorgente1.CycleEvent.evCommand1
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                        Case "COMANDO_2"
                                                            myComandoStereo = glStereoCommand.Sorgente1.CycleEvent.evCommand2
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                        Case "COMANDO_3"
                                                            myComandoStereo = glStereoCommand.Sorgente1.CycleEvent.evCommand3
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                        Case "COMANDO_4"
                                                            myComandoStereo = glStereoCommand.Sorgente1.CycleEvent.evCommand4
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                    End Select
                                                Next
                                        End Select
                                    Next

                                ' Same layout and key check as SORGENTE_1, written into Sorgente2.
                                Case "SORGENTE_2"
                                    If myTIS = False Then
                                        Err.Raise(10001, , My.Resources.Resources.PRJSTEREONOTVALID)
                                    End If
                                    For Each SubNode In ConfigNode.ChildNodes
                                        Select Case UCase(SubNode.Name)
                                            Case "DESCRIZIONE"
                                                glStereoCommand.Sorgente2.Descrizione = SubNode.InnerText
                                            Case "EVENTO_COMANDO"
                                                'EVENTO
                                                For Each CurrNode In SubNode.ChildNodes
                                                    Select Case UCase(CurrNode.Name)
                                                        Case "COMANDO_1"
                                                            myComandoStereo = glStereoCommand.Sorgente2.CommandEvent.evCommand1
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                        Case "COMANDO_2"
                                                            myComandoStereo = glStereoCommand.Sorgente2.CommandEvent.evCommand2
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                        Case "COMANDO_3"
                                                            myComandoStereo = glStereoCommand.Sorgente2.CommandEvent.evCommand3
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                        Case "COMANDO_4"
                                                            myComandoStereo = glStereoCommand.Sorgente2.CommandEvent.evCommand4
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                    End Select
                                                Next
                                            Case "EVENTO_CICLAMENTO"
                                                'EVENTO
                                                For Each CurrNode In SubNode.ChildNodes
                                                    Select Case UCase(CurrNode.Name)
                                                        Case "COMANDO_1"
                                                            myComandoStereo = glStereoCommand.Sorgente2.CycleEvent.evCommand1
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                        Case "COMANDO_2"
                                                            myComandoStereo = glStereoCommand.Sorgente2.CycleEvent.evCommand2
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                        Case "COMANDO_3"
                                                            myComandoStereo = glStereoCommand.Sorgente2.CycleEvent.evCommand3
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                        Case "COMANDO_4"
                                                            myComandoStereo = glStereoCommand.Sorgente2.CycleEvent.evCommand4
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                    End Select
                                                Next
                                        End Select
                                    Next
                                ' Same layout and key check as SORGENTE_1, written into Sorgente3.
                                Case "SORGENTE_3"
                                    If myTIS = False Then
                                        Err.Raise(10001, , My.Resources.Resources.PRJSTEREONOTVALID)
                                    End If
                                    For Each SubNode In ConfigNode.ChildNodes
                                        Select Case UCase(SubNode.Name)
                                            Case "DESCRIZIONE"
                                                glStereoCommand.Sorgente3.Descrizione = SubNode.InnerText
                                            Case "EVENTO_COMANDO"
                                                'EVENTO
                                                For Each CurrNode In SubNode.ChildNodes
                                                    Select Case UCase(CurrNode.Name)
                                                        Case "COMANDO_1"
                                                            myComandoStereo = glStereoCommand.Sorgente3.CommandEvent.evCommand1
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                        Case "COMANDO_2"
                                                            myComandoStereo = glStereoCommand.Sorgente3.CommandEvent.evCommand2
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                        Case "COMANDO_3"
                                                            myComandoStereo = glStereoCommand.Sorgente3.CommandEvent.evCommand3
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                        Case "COMANDO_4"
                                                            myComandoStereo = glStereoCommand.Sorgente3.CommandEvent.evCommand4
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                    End Select
                                                Next
                                            Case "EVENTO_CICLAMENTO"
                                                'EVENTO
                                                For Each CurrNode In SubNode.ChildNodes
                                                    Select Case UCase(CurrNode.Name)
                                                        Case "COMANDO_1"
                                                            myComandoStereo = glStereoCommand.Sorgente3.CycleEvent.evCommand1
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                        Case "COMANDO_2"
                                                            myComandoStereo = glStereoCommand.Sorgente3.CycleEvent.evCommand2
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                        Case "COMANDO_3"
                                                            myComandoStereo = glStereoCommand.Sorgente3.CycleEvent.evCommand3
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                        Case "COMANDO_4"
                                                            myComandoStereo = glStereoCommand.Sorgente3.CycleEvent.evCommand4
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                    End Select
                                                Next
                                        End Select
                                    Next
                                ' Same layout and key check as SORGENTE_1, written into Sorgente4.
                                Case "SORGENTE_4"
                                    If myTIS = False Then
                                        Err.Raise(10001, , My.Resources.Resources.PRJSTEREONOTVALID)
                                    End If
                                    For Each SubNode In ConfigNode.ChildNodes
                                        Select Case UCase(SubNode.Name)
                                            Case "DESCRIZIONE"
                                                glStereoCommand.Sorgente4.Descrizione = SubNode.InnerText
                                            Case "EVENTO_COMANDO"
                                                'EVENTO
                                                For Each CurrNode In SubNode.ChildNodes
                                                    Select Case UCase(CurrNode.Name)
                                                        Case "COMANDO_1"
                                                            myComandoStereo = glStereoCommand.Sorgente4.CommandEvent.evCommand1
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                        Case "COMANDO_2"
                                                            myComandoStereo = glStereoCommand.Sorgente4.CommandEvent.evCommand2
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                        Case "COMANDO_3"
                                                            myComandoStereo = glStereoCommand.Sorgente4.CommandEvent.evCommand3
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                        Case "COMANDO_4"
                                                            myComandoStereo = glStereoCommand.Sorgente4.CommandEvent.evCommand4
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                    End Select
                                                Next
                                            Case "EVENTO_CICLAMENTO"
                                                'EVENTO
                                                For Each CurrNode In SubNode.ChildNodes
                                                    Select Case UCase(CurrNode.Name)
                                                        Case "COMANDO_1"
                                                            myComandoStereo = glStereoCommand.Sorgente4.CycleEvent.evCommand1
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                        Case "COMANDO_2"
                                                            myComandoStereo = glStereoCommand.Sorgente4.CycleEvent.evCommand2
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                        Case "COMANDO_3"
                                                            myComandoStereo = glStereoCommand.Sorgente4.CycleEvent.evCommand3
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                        Case "COMANDO_4"
                                                            myComandoStereo = glStereoCommand.Sorgente4.CycleEvent.evCommand4
                                                            RetValue = LoadXMLSteroCommand(myComandoStereo, CurrNode)
                                                    End Select
                                                Next
                                        End Select
                                    Next

                            End Select
                        Next
                End Select
            Next



            ' Reached only when every node was processed. An exception from Load, Err.Raise, GUID
            ' parsing, CInt or Base64 decoding jumps instead to the Catch block, which shows the
            ' message together with ex.Message and leaves ret False.
            ret = True

        Catch ex As Exception
            'errore in real time o progetto xml non caricabile
            MsgBox(My.Resources.Resources.ERROROPENPRJSTREO & vbCr & ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.WARNING)
        End Try

        'fine
        Return ret
    End Function

    ''' <summary>
    ''' Copies one command's child elements into mycComandStereo. It returns True only if an ORDINE
    ''' element was present. Fields are read in document order, and all of them except ORDINE are
    ''' stored only after a non-empty CLSID has been seen, so CLSID must come before the other data
    ''' children. No exception is handled here: a malformed GUID, number or Base64 text propagates
    ''' to ReadXMLPrjStereo and ends the whole project load.
    ''' </summary>
    Private Function LoadXMLSteroCommand(ByVal mycComandStereo As cCommandStereo, ByVal Node As XmlNode) As Boolean
        Dim ret As Boolean
        Dim myString As String
        Dim myguid As Guid
        Dim SubNode As XmlNode
        ' Local to each call, so every command starts as not accepted until its own CLSID appears.
        Dim validData As Boolean

        Dim myChar() As Char

        ' Only direct children of the COMANDO_n node are read. Unknown names are skipped, and a
        ' repeated element overwrites the earlier value.
        For Each SubNode In Node.ChildNodes
            Select Case UCase(SubNode.Name)
                Case "CLSID"
                    myString = SubNode.InnerText
                    If myString <> "" Then
                        validData = True
                        ' New Guid accepts the common text forms, such as 32 hex digits with or
                        ' without dashes or braces; any other text throws FormatException.
                        myguid = New Guid(myString)
                        mycComandStereo.CLSID = myguid
                        ' An empty CLSID leaves CLSID and Valid as they were and keeps validData
                        ' False. Every later field of this command except ORDINE is then ignored.
                        mycComandStereo.Valid = True
                    End If

                Case "ORDINE"
                    ' ORDINE is stored whether or not a CLSID was accepted, and it alone decides
                    ' the return value.
                    ret = True
                    ' CInt turns "3" into 3; empty or non-numeric text throws
                    ' InvalidCastException.
                    mycComandStereo.Ordine = CInt(SubNode.InnerText)

                Case "TIPO"
                    If validData Then mycComandStereo.Tipo = SubNode.InnerText
                Case "MARCA"
                    If validData Then mycComandStereo.Marca = SubNode.InnerText
                Case "MODELLO"
                    If validData Then mycComandStereo.Modello = SubNode.InnerText
                Case "COMANDO"
                    If validData Then mycComandStereo.Comando = SubNode.InnerText
                Case "DESCRIZIONE"
                    If validData Then mycComandStereo.Descrizione = SubNode.InnerText
                ' FREQUENZA, DUTY, POTENZA and DELAY all go through CInt, so empty or non-numeric
                ' text in any of them throws and aborts the project load.
                Case "FREQUENZA"
                    If validData Then mycComandStereo.Freq = CInt(SubNode.InnerText)
                Case "DUTY"
                    If validData Then mycComandStereo.Duty = CInt(SubNode.InnerText)
                Case "PARAM_DATA"
                    If validData Then
                        myString = SubNode.InnerText
                        ' For text of length n the array gets indexes 0 to n-1. Empty text gives
                        ' ReDim myChar(-1), a zero-length array, which decodes to an empty byte
                        ' array.
                        ReDim myChar(myString.Length - 1)
                        myString.CopyTo(0, myChar, 0, myString.Length)
                        ' Base64 decoding turns each group of 4 characters into up to 3 bytes; for
                        ' example, "AQID" becomes the bytes 1, 2, 3. A character count that is not
                        ' a multiple of 4 (ignoring whitespace), or an invalid character, throws
                        ' FormatException.
                        mycComandStereo.ParamData = Convert.FromBase64CharArray(myChar, 0, myChar.Length)
                    End If
                Case "ROW_DATA"
                    If validData Then
                        myString = SubNode.InnerText
                        ReDim myChar(myString.Length - 1)
                        myString.CopyTo(0, myChar, 0, myString.Length)
                        ' Decoded exactly like PARAM_DATA, but stored in RowData.
                        mycComandStereo.RowData = Convert.FromBase64CharArray(myChar, 0, myChar.Length)
                    End If
                Case "POTENZA"
                    If validData Then mycComandStereo.Potenza = CInt(SubNode.InnerText)
                ' Like FREQUENZA, only stored once a CLSID has been accepted.
                Case "DELAY"
                    If validData Then mycComandStereo.Delay = CInt(SubNode.InnerText)
            End Select
        Next

        ' False here means the node had no ORDINE child, even if CLSID and the other fields were
        ' loaded.
        Return ret

    End Function
#End Region



End Class
