' Lets the user edit a stereo project held in the global glStereoCommand. The TWStereo tree picks
' an event (ON, OFF, or the command or cycle event of one of four sources), and the grdEventStereo
' grid shows that event's command slots, numbered by "ordine". GetEvenSteroeSelected turns the
' selected node and the grid's current row into one slot and its event. UpdateStereoCommand and
' the grid button handler both go through it, to fill a slot from a database row, move it up or
' down, or import it into the database with the table adapters. Projects are written and read as
' XML files through the save and open dialogs, and the shared Saved flag decides whether opening
' or starting a new project first offers to save.
#Region "Import Namespace"
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports System.IO
#End Region
Partial Public Class frmMain
    Inherits System.Windows.Forms.UserControl

#Region "Stereo"

    ''' <summary>
    ''' Resolves the grid's current row to one command slot of the event chosen in TWStereo and
    ''' returns both through the ByRef arguments. Returns True only when a slot object was found.
    ''' Callers convert the result with CInt, where True becomes -1, which is why they test for -1.
    ''' </summary>
    Private Function GetEvenSteroeSelected(ByRef mycCommadStereo As cCommandStereo, ByRef mycStereoEvent As cStereoEvent) As Boolean
        ' Under On Error Resume Next a failing statement is skipped and execution continues with
        ' the next one. A missing "ordine" cell or no selected tree node therefore raises nothing,
        ' and the result is decided by the final Nothing check.
        On Error Resume Next
        Dim intOrdine As Integer

        If grdEventStereo.CurrentRow Is Nothing Then
            GetEvenSteroeSelected = False
            Exit Function
        End If

        ' Cleared first so that an unknown node name, or an ordine outside 1 to 4, leaves it
        ' Nothing and the function returns False. A matched node still sets mycStereoEvent even
        ' when ordine matches no slot.
        mycCommadStereo = Nothing
        intOrdine = grdEventStereo.CurrentRow.Cells("ordine").Value
        Select Case UCase(TWStereo.SelectedNode.Name)

            ' NOFF and NON map to the top-level OFF and ON events. NCOMMANDn and NCYCLEn map to
            ' the CommandEvent or CycleEvent of Sorgente n. Example: node "NCYCLE2" with ordine 3
            ' yields Sorgente2.CycleEvent.evCommand3.
            Case "NOFF"
                Select Case intOrdine
                    Case 1
                        mycCommadStereo = glStereoCommand.Evento_OFF.evCommand1
                    Case 2
                        mycCommadStereo = glStereoCommand.Evento_OFF.evCommand2
                    Case 3
                        mycCommadStereo = glStereoCommand.Evento_OFF.evCommand3
                    Case 4
                        mycCommadStereo = glStereoCommand.Evento_OFF.evCommand4
                End Select
                mycStereoEvent = glStereoCommand.Evento_OFF

            Case "NON"
                Select Case intOrdine
                    Case 1
                        mycCommadStereo = glStereoCommand.Evento_ON.evCommand1
                    Case 2
                        mycCommadStereo = glStereoCommand.Evento_ON.evCommand2
                    Case 3
                        mycCommadStereo = glStereoCommand.Evento_ON.evCommand3
                    Case 4
                        mycCommadStereo = glStereoCommand.Evento_ON.evCommand4
                End Select
                mycStereoEvent = glStereoCommand.Evento_ON

            Case "NCOMMAND1"
                Select Case intOrdine
                    Case 1
                        mycCommadStereo = glStereoCommand.Sorgente1.CommandEvent.evCommand1
                    Case 2
                        mycCommadStereo = glStereoCommand.Sorgente1.CommandEvent.evCommand2
                    Case 3
                        mycCommadStereo = glStereoCommand.Sorgente1.CommandEvent.evCommand3
                    Case 4
                        mycCommadStereo = glStereoCommand.Sorgente1.CommandEvent.evCommand4
                End Select
                mycStereoEvent = glStereoCommand.Sorgente1.CommandEvent

            Case "NCOMMAND2"
                Select Case intOrdine
                    Case 1
                        mycCommadStereo = glStereoCommand.Sorgente2.CommandEvent.evCommand1
                    Case 2
                        mycCommadStereo = glStereoCommand.Sorgente2.CommandEvent.evCommand2
                    Case 3
                        mycCommadStereo = glStereoCommand.Sorgente2.CommandEvent.evCommand3
                    Case 4
                        mycCommadStereo = glStereoCommand.Sorgente2.CommandEvent.evCommand4
                End Select
                mycStereoEvent = glStereoCommand.Sorgente2.CommandEvent

            Case "NCOMMAND3"
                Select Case intOrdine
                    Case 1
                        mycCommadStereo = glStereoCommand.Sorgente3.CommandEvent.evCommand1
                    Case 2
                        mycCommadStereo = glStereoCommand.Sorgente3.CommandEvent.evCommand2
                    Case 3
                        mycCommadStereo = glStereoCommand.Sorgente3.CommandEvent.evCommand3
                    Case 4
                        mycCommadStereo = glStereoCommand.Sorgente3.CommandEvent.evCommand4
                End Select
                mycStereoEvent = glStereoCommand.Sorgente3.CommandEvent

            Case "NCOMMAND4"
                Select Case intOrdine
                    Case 1
                        mycCommadStereo = glStereoCommand.Sorgente4.CommandEvent.evCommand1
                    Case 2
                        mycCommadStereo = glStereoCommand.Sorgente4.CommandEvent.evCommand2
                    Case 3
                        mycCommadStereo = glStereoCommand.Sorgente4.CommandEvent.evCommand3
                    Case 4
                        mycCommadStereo = glStereoCommand.Sorgente4.CommandEvent.evCommand4
                End Select
                mycStereoEvent = glStereoCommand.Sorgente4.CommandEvent

            Case "NCYCLE1"
                Select Case intOrdine
                    Case 1
                        mycCommadStereo = glStereoCommand.Sorgente1.CycleEvent.evCommand1
                    Case 2
                        mycCommadStereo = glStereoCommand.Sorgente1.CycleEvent.evCommand2
                    Case 3
                        mycCommadStereo = glStereoCommand.Sorgente1.CycleEvent.evCommand3
                    Case 4
                        mycCommadStereo = glStereoCommand.Sorgente1.CycleEvent.evCommand4
                End Select
                mycStereoEvent = glStereoCommand.Sorgente1.CycleEvent

            Case "NCYCLE2"
                Select Case intOrdine
                    Case 1
                        mycCommadStereo = glStereoCommand.Sorgente2.CycleEvent.evCommand1
                    Case 2
                        mycCommadStereo = glStereoCommand.Sorgente2.CycleEvent.evCommand2
                    Case 3
                        mycCommadStereo = glStereoCommand.Sorgente2.CycleEvent.evCommand3
                    Case 4
                        mycCommadStereo = glStereoCommand.Sorgente2.CycleEvent.evCommand4
                End Select
                mycStereoEvent = glStereoCommand.Sorgente2.CycleEvent

            Case "NCYCLE3"
                Select Case intOrdine
                    Case 1
                        mycCommadStereo = glStereoCommand.Sorgente3.CycleEvent.evCommand1
                    Case 2
                        mycCommadStereo = glStereoCommand.Sorgente3.CycleEvent.evCommand2
                    Case 3
                        mycCommadStereo = glStereoCommand.Sorgente3.CycleEvent.evCommand3
                    Case 4
                        mycCommadStereo = glStereoCommand.Sorgente3.CycleEvent.evCommand4
                End Select
                mycStereoEvent = glStereoCommand.Sorgente3.CycleEvent

            Case "NCYCLE4"
                Select Case intOrdine
                    Case 1
                        mycCommadStereo = glStereoCommand.Sorgente4.CycleEvent.evCommand1
                    Case 2
                        mycCommadStereo = glStereoCommand.Sorgente4.CycleEvent.evCommand2
                    Case 3
                        mycCommadStereo = glStereoCommand.Sorgente4.CycleEvent.evCommand3
                    Case 4
                        mycCommadStereo = glStereoCommand.Sorgente4.CycleEvent.evCommand4
                End Select
                mycStereoEvent = glStereoCommand.Sorgente4.CycleEvent

        End Select

        ' Success depends only on a slot being found; the event object alone is not enough.
        If Not mycCommadStereo Is Nothing Then
            GetEvenSteroeSelected = True
            Exit Function
        End If

        GetEvenSteroeSelected = False


    End Function


    ''' <summary>
    ''' Fills the currently selected slot with a command from a database row. Text and number fields
    ''' are read by column name, and the two byte arrays by position from columns 6 and 7. Returns
    ''' True only when a slot was selected; otherwise nothing changes and the function returns its
    ''' default False.
    ''' </summary>
    Private Function UpdateStereoCommand(ByVal Rsel As DataRow) As Boolean
        'SubRoutine aggiorna Comando Stereo modificato o caricato

        Dim lenByteArray As Integer          'Dimensione dell'array
        Dim tmpStereo As cCommandStereo = Nothing
        Dim mycStereoEvent As cStereoEvent = Nothing
        Dim Ret As Integer

        ' Under On Error Resume Next, a field that fails to convert (for example a DBNull in
        ' FREQUENCY) is skipped and the remaining fields are still filled.
        On Error Resume Next
        ' The decision below rests on tmpStereo itself, not on the returned value.
        Ret = GetEvenSteroeSelected(tmpStereo, mycStereoEvent)


        If Not tmpStereo Is Nothing Then   'Carico Evento Stereo

            With tmpStereo
                .CLSID = Rsel.Item("ID_COMMAND")
                .Modello = CStr(Rsel.Item("MODEL"))
                .Tipo = CStr(Rsel.Item("ANA_TYPE_DEVICE_DESCRI"))
                .Marca = CStr(Rsel.Item("ANA_BRAND_DESCRI"))
                .Comando = CStr(Rsel.Item("ANA_COMMAND_DESCRI"))
                .Freq = CInt(Rsel.Item("FREQUENCY"))
                .Duty = CInt(Rsel.Item("DUTY"))
                ' This value comes from the global glID_REMOTE_COMMAND, not from the row.
                .ID_REMOTE_COMMAND = glID_REMOTE_COMMAND
            End With

            ' GetUpperBound(0) is the last index, so ReDim to it gives exactly the source length.
            ' Example: a 10-byte column has upper bound 9, ReDim makes 10 elements and the copy
            ' moves 9 + 1 = 10 bytes. Copy is the shared Array.Copy, called through the instance.
            lenByteArray = Rsel.Item(6).GetUpperBound(0)
            ReDim tmpStereo.ParamData(lenByteArray)
            tmpStereo.ParamData.Copy(Rsel.Item(6), tmpStereo.ParamData, _
               Rsel.Item(6).GetUpperBound(0) + 1)


            ' Same sizing and copy for the column-7 bytes into RowData.
            lenByteArray = Rsel.Item(7).GetUpperBound(0)
            ReDim tmpStereo.RowData(lenByteArray)
            tmpStereo.RowData.Copy(Rsel.Item(7), tmpStereo.RowData, _
                             Rsel.Item(7).GetUpperBound(0) + 1)

            ' Marked valid only after both arrays are in place, then GetSteroCommandNumber runs on
            ' the completed slot.
            tmpStereo.Valid = True

            GetSteroCommandNumber()
            UpdateStereoCommand = True

        End If


    End Function

    ''' <summary>
    ''' Handles both the saveStereoPrj and SavePrj1 commands. UpdateData is called first so that the
    ''' grid's pending edits are pushed before the project is written.
    ''' </summary>
    Private Sub saveStereoPrj_Click(ByVal sender As Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles saveStereoPrj.Click, SavePrj1.Click

        grdEventStereo.UpdateData()
        SavePrj()

    End Sub

    ''' <summary>
    ''' Asks for a file name and writes the project as XML through MakeXMLPrjStereo. The dialog
    ''' repeats until a usable .xml name is given, the dialog is cancelled, or writing throws.
    ''' </summary>
    Private Sub SavePrj()

        With SaveFileDialog1

            .Filter = "File XML|*.xml"
            .OverwritePrompt = True
            .Title = My.Resources.SAVEASPRJSTEREO
            .ValidateNames = True
            ' FileName is cleared before the dialog is shown. Cancel leaves it unchanged, so it
            ' reads back as "" and ends the loop; the loop detects a cancel by this empty name
            ' rather than by the ShowDialog result.
            .FileName = ""
            .InitialDirectory = glPathMyDocument

        End With

        Do

            SaveFileDialog1.ShowDialog()
            Dim mySelectedFile As String = SaveFileDialog1.FileName

            Select Case mySelectedFile
                Case ""
                    Exit Do
            End Select

            Try

                ' The extension is compared upper-cased, so "a.xml" and "a.XML" both pass. Any
                ' other extension shows an error, clears the name and reopens the dialog.
                Select Case UCase(System.IO.Path.GetExtension(mySelectedFile))
                    Case ".XML"

                        Dim myFileName As String = System.IO.Path.GetFileNameWithoutExtension(mySelectedFile)
                        ' A name made only of the extension, such as ".xml", has an empty name
                        ' without extension and is rejected.
                        If myFileName <> "" Then
                            Dim tmpRet As Integer = CInt(MakeXMLPrjStereo(mySelectedFile))
                            ' Saved becomes True once MakeXMLPrjStereo returns without throwing.
                            glStereoCommand.Saved = True
                            Exit Do
                        Else
                            MsgBox(My.Resources.ERR_NOTSAVEFILENAME, MsgBoxStyle.Critical, My.Resources.WARNING)
                            SaveFileDialog1.FileName = ""
                        End If
                    Case Else

                        MsgBox(My.Resources.ERR_NOTSAVEFILENAME, MsgBoxStyle.Critical, My.Resources.WARNING)
                        SaveFileDialog1.FileName = ""

                End Select

            Catch ex As Exception

                ' Any exception ends the loop after the message, so the dialog does not reopen and
                ' Saved keeps its previous value.
                MsgBox(My.Resources.ERR_NOTSAVEFILE + vbCr + ex.Message, MsgBoxStyle.Critical, My.Resources.WARNING)
                Exit Do

            End Try

        Loop

    End Sub


    ''' <summary>
    ''' Opens a saved project. Unsaved changes can be saved first; then the chosen XML file is read
    ''' with ReadXMLPrjStereo and, when that succeeds, validated.
    ''' </summary>
    Private Sub apriStereoPrj_Click(ByVal sender As Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles apriStereoPrj.Click, OpenPRJ.Click

        'SubRoutine gestione apri progetto
        Dim tmpVBRET As Integer
        Dim tmpStringa As String
        Dim tmpRet As Integer


        grdEventStereo.UpdateData()
        ' Answering No discards the unsaved changes. The open continues either way, even if
        ' SavePrj was cancelled.
        If glStereoCommand.Saved = False Then
            tmpVBRET = MsgBox(My.Resources.SAVEPRJSTEREO, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.WARNING)
            If tmpVBRET = MsgBoxResult.Yes Then
                SavePrj()
            End If
        End If

        ' Cleared so that a cancelled dialog yields "" and no file is read.
        OpenFileDialog1.FileName = ""

        With OpenFileDialog1
            .Filter = "File XML|*.xml"
            .Title = My.Resources.OPENPRJSTEREO
            .ValidateNames = True
            .InitialDirectory = glPathMyDocument
        End With

        OpenFileDialog1.ShowDialog()

        tmpStringa = OpenFileDialog1.FileName
        If tmpStringa <> "" Then
            ' The result goes through CInt, so a True result shows up as -1, and only then does
            ' ValidateDataFileOpenStereo run. When no file is chosen, tmpRet keeps its initial 0.
            tmpRet = CInt(ReadXMLPrjStereo(OpenFileDialog1.FileName))
            If tmpRet = (-1) Then
                ValidateDataFileOpenStereo()
            End If

        End If
        ' These steps run whether or not a file was chosen or read. The project is marked as saved
        ' only after a successful read; the view is always reset to the ON event.
        GetSteroCommandNumber()
        If tmpRet = (-1) Then glStereoCommand.Saved = True
        TWStereo.SelectedNode = TWStereo.Nodes("NON")
        LoadGRDStereoConfig(TWStereo.SelectedNode.Name)

    End Sub

    ''' <summary>
    ''' Starts an empty project, with the same optional save of unsaved changes as opening. The
    ''' global glStereoCommand is then replaced with a fresh cStereoCommand, which drops every slot
    ''' filled before. The new project is marked saved because nothing in it has changed yet.
    ''' </summary>
    Private Sub newStereoPrj_Click(ByVal sender As Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles newStereoPrj.Click, newPRJ.Click

        'SubRoutine gestione nuovo progetto
        Dim tmpVBRET As Integer

        grdEventStereo.UpdateData()
        If glStereoCommand.Saved = False Then
            tmpVBRET = MsgBox(My.Resources.SAVEPRJSTEREO, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.WARNING)
            If tmpVBRET = MsgBoxResult.Yes Then
                SavePrj()
            End If
        End If

        glStereoCommand = New cStereoCommand

        TWStereo.SelectedNode = TWStereo.Nodes("NON")
        LoadGRDStereoConfig(TWStereo.SelectedNode.Name)
        GetSteroCommandNumber()
        glStereoCommand.Saved = True

    End Sub

    ''' <summary>
    ''' Handles the row buttons of the event grid. UP and DOWN swap the selected command with its
    ''' neighbour slot in the same event and renumber both Ordine values. TOIMPORT offers to import
    ''' a command flagged for import. Nothing happens when no row is current or the row resolves to
    ''' no slot.
    ''' </summary>
    Private Sub grdEventStereo_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles grdEventStereo.ColumnButtonClick

        'SubRoutine Gestione Click tasti Up o Down su griglia eventi

        Dim mycCommandStereo As cCommandStereo = Nothing
        Dim myStereoEvent As cStereoEvent = Nothing
        Dim mCmdStereoLenght As Integer
        Dim tmpCMDStereo As cCommandStereo
        Dim tmpVBRET As Integer
        Dim GrdStereoRow, oldOrdine As Integer

        On Error Resume Next


        If grdEventStereo.CurrentRow Is Nothing Then Exit Sub
        ' The grid row index and the slot number are kept before the grid is rebuilt, so the
        ' selection can be moved next to the command afterwards.
        GrdStereoRow = grdEventStereo.Row

        oldOrdine = grdEventStereo.CurrentRow.Cells("ordine").Value

        tmpVBRET = CInt(GetEvenSteroeSelected(mycCommandStereo, myStereoEvent))
        ' CInt(True) is -1, so this branch runs only when a slot was found.
        If tmpVBRET = (-1) Then

            Select Case UCase(e.Column.Key)
                Case "UP"

                    ' Slot 1 cannot move up. Example with ordine 3: the Case 2 branch moves the
                    ' slot-2 command into evCommand3 and renumbers it 3, then puts the copy of the
                    ' slot-3 command into evCommand2 and renumbers it 2, so the two swap places.
                    If oldOrdine > 1 Then

                        ' The copy is taken before any slot is reassigned, and it is this copy
                        ' that lands in the upper slot.
                        tmpCMDStereo = mycCommandStereo.Copy

                        Select Case oldOrdine - 1

                            Case 1

                                myStereoEvent.evCommand2 = myStereoEvent.evCommand1
                                myStereoEvent.evCommand2.Ordine = 2

                                myStereoEvent.evCommand1 = tmpCMDStereo
                                myStereoEvent.evCommand1.Ordine = 1

                            Case 2

                                myStereoEvent.evCommand3 = myStereoEvent.evCommand2
                                myStereoEvent.evCommand3.Ordine = 3

                                myStereoEvent.evCommand2 = tmpCMDStereo
                                myStereoEvent.evCommand2.Ordine = 2

                            Case 3

                                myStereoEvent.evCommand4 = myStereoEvent.evCommand3
                                myStereoEvent.evCommand4.Ordine = 4

                                myStereoEvent.evCommand3 = tmpCMDStereo
                                myStereoEvent.evCommand3.Ordine = 3


                        End Select

                        ' The grid is rebuilt from the changed event, then the selection moves up
                        ' one row with the command.
                        LoadGRDStereoConfig(TWStereo.SelectedNode.Name)
                        grdEventStereo.Row = GrdStereoRow - 1

                    End If

                Case "DOWN"

                    ' The move-down limit is 4 for ON and OFF and 3 for every other event. In a
                    ' command or cycle event, slot 3 therefore cannot move down. Example: NON with
                    ' ordine 3 swaps slots 3 and 4, while NCOMMAND1 with ordine 3 does nothing.
                    Select Case UCase(TWStereo.SelectedNode.Name)
                        Case "NON", "NOFF"
                            mCmdStereoLenght = 4
                        Case Else
                            mCmdStereoLenght = 3
                    End Select

                    If mCmdStereoLenght > oldOrdine Then

                        tmpCMDStereo = mycCommandStereo.Copy
                        ' The target is the slot below. Its command moves up into the current
                        ' slot, and the copy of the current command goes into the target.
                        Select Case oldOrdine + 1

                            Case 2

                                myStereoEvent.evCommand1 = myStereoEvent.evCommand2
                                myStereoEvent.evCommand1.Ordine = 1

                                myStereoEvent.evCommand2 = tmpCMDStereo
                                myStereoEvent.evCommand2.Ordine = 2

                            Case 3

                                myStereoEvent.evCommand2 = myStereoEvent.evCommand3
                                myStereoEvent.evCommand2.Ordine = 2

                                myStereoEvent.evCommand3 = tmpCMDStereo
                                myStereoEvent.evCommand3.Ordine = 3

                            Case 4

                                myStereoEvent.evCommand3 = myStereoEvent.evCommand4
                                myStereoEvent.evCommand3.Ordine = 3

                                myStereoEvent.evCommand4 = tmpCMDStereo
                                myStereoEvent.evCommand4.Ordine = 4

                        End Select

                        LoadGRDStereoConfig(TWStereo.SelectedNode.Name)
                        ' The selection follows the command one row down.
                        grdEventStereo.Row = GrdStereoRow + 1

                    End If

                Case "TOIMPORT"

                    Dim tmpRet As Integer
                    ' Only rows whose IMPORT cell is True can be imported, and only after the user
                    ' confirms.
                    If grdEventStereo.CurrentRow.Cells("IMPORT").Value = True Then

                        tmpRet = MsgBox(My.Resources.QUERYIMPORTSTEREOCMD, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.WARNING)
                        If tmpRet = MsgBoxResult.Yes Then
                            ImportCMDStereo(mycCommandStereo)
                        End If

                    End If


            End Select

        End If

    End Sub


    ''' <summary>
    ''' Writes a project command into the database through the table adapters, creating any missing
    ''' device type, brand and model rows on the way. Lookups match on description text. It then
    ''' reloads data and marks every project slot holding the same command as imported. Errors show
    ''' in a message box, and inserts done before the error are not undone here.
    ''' </summary>
    Private Sub ImportCMDStereo(ByRef mycCommandStereo As cCommandStereo)

        'Importazione di un comando Stereo

        Dim IDCommand As Guid
        Dim IDTypeDevice As Guid
        Dim IDBrand As Guid
        Dim IDRemoteCommand As Guid
        Dim myTmp As Object
        Dim TmpRet As Boolean
        Dim i As Integer
        Dim tmpFind As Integer
        Dim tmpCommandStereo As cCommandStereo


        Try
            IDCommand = mycCommandStereo.CLSID
            IDTypeDevice = Nothing
            IDBrand = Nothing
            IDRemoteCommand = Nothing
            ' TmpRet stays True while each parent level is found. Once a level is newly created,
            ' it turns False and the lower lookups are skipped, because a row just created with a
            ' new Guid has no existing children. Example: a new device type leads to a new brand
            ' and a new model without searching.
            TmpRet = True

            'Verifico se Tipo Device Presente

            myTmp = Nothing
            myTmp = AnA_TYPE_DEVICETableAdapter.GetID_TYPE_DEVICEFromDescri( _
                      mycCommandStereo.Tipo.ToString)

            ' An unknown description gives Nothing, so a new Guid is generated and the device type
            ' is inserted.
            If myTmp Is Nothing Then

                IDTypeDevice = Guid.NewGuid
                AnA_TYPE_DEVICETableAdapter.Insert(IDTypeDevice, _
                                                   mycCommandStereo.Tipo.ToString)
                TmpRet = False

            Else

                IDTypeDevice = CType(myTmp, Guid)

            End If

            'Verifico se Marca Presente 

            myTmp = Nothing
            If TmpRet = True Then
                myTmp = AnA_BRANDTableAdapter.GetID_BRANDFromDescri( _
                        mycCommandStereo.Marca.ToString)
            End If

            ' myTmp is Nothing both when the brand was not found and when its lookup was skipped.
            ' In both cases a new brand is inserted under IDTypeDevice.
            If myTmp = Nothing Then

                IDBrand = Guid.NewGuid
                AnA_BRANDTableAdapter.Insert(IDBrand, _
                                               mycCommandStereo.Marca.ToString, _
                                               IDTypeDevice)
                TmpRet = False

            Else

                IDBrand = CType(myTmp, Guid)

            End If

            'Verifico se Modello Presente

            myTmp = Nothing
            If TmpRet = True Then
                myTmp = AnA_REMOTE_COMMANDTableAdapter.GetID_REMOTE_COMMANDFromDescri( _
                                           mycCommandStereo.Modello.ToString)
            End If

            If myTmp = Nothing Then

                IDRemoteCommand = Guid.NewGuid
                ' A new model row is inserted under IDBrand with empty strings in the two other
                ' text fields. A second call then stores the command's frequency and duty on it.
                AnA_REMOTE_COMMANDTableAdapter.Insert(IDRemoteCommand, _
                                                      mycCommandStereo.Modello.ToString, _
                                                      "", _
                                                      IDBrand, _
                                                      "")

                AnA_REMOTE_COMMANDTableAdapter.UpdateParam4ID_REMOTE_COMMAND( _
                    mycCommandStereo.Freq, mycCommandStereo.Duty, IDRemoteCommand)

                TmpRet = False

            Else

                IDRemoteCommand = CType(myTmp, Guid)

            End If

            ' The command is inserted with its existing CLSID as key, not a new Guid, so project
            ' slots can be matched back to it below.
            AnA_COMMANDTableAdapter.Insert(IDCommand, mycCommandStereo.Comando, _
                                            IDRemoteCommand, mycCommandStereo.ParamData, _
                                            mycCommandStereo.RowData, _
                                            mycCommandStereo.Freq, mycCommandStereo.Duty, _
                                            True)

            'Ricarico Adapter
            AnA_TYPE_DEVICETableAdapter.Fill(TiTotalIRDataSet.ANA_TYPE_DEVICE)
            ' The device type and brand tables are refilled so the new rows appear. grdBrand.Find
            ' then looks up the IDBrand row in the brand grid's first child table.
            AnA_BRANDTableAdapter.Fill(TiTotalIRDataSet.ANA_BRAND)

            'Ricarica Marche
            tmpFind = grdBrand.Find(grdBrand.RootTable.ChildTables(0).Columns("ID_BRAND"), _
                             Janus.Windows.GridEX.ConditionOperator.Equal, _
                             IDBrand, -1, -1)

            ' Commands are reloaded for the current glID_REMOTE_COMMAND. The imported slot is then
            ' marked as no longer to import and pointed at the model row it was stored under.
            LoadCommand(glID_REMOTE_COMMAND)
            mycCommandStereo.ToImport = False
            mycCommandStereo.ID_REMOTE_COMMAND = IDRemoteCommand

            ' 40 equals the number of slots reachable through GetEvenSteroeSelected: ON and OFF
            ' with 4 each, plus 4 sources with command and cycle events of 4 each (32). Every
            ' other valid slot with the same CLSID gets the same flags, so a command placed in
            ' several events is not offered for import again.
            For i = 1 To 40

                tmpCommandStereo = getCommandStereo(i)
                If tmpCommandStereo.Valid Then

                    If tmpCommandStereo.CLSID = IDCommand Then
                        tmpCommandStereo.ToImport = False
                        tmpCommandStereo.ID_REMOTE_COMMAND = IDRemoteCommand

                    End If
                End If

            Next

            ' Rebuilds the grid for the selected node so the updated import flags are shown.
            LoadGRDStereoConfig(TWStereo.SelectedNode.Name)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.WARNING)
        End Try
    End Sub

#End Region


End Class
