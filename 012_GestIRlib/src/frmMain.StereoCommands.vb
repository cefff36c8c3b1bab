' Moves infrared command records between the typed dataset tables SELECTED_COMMAND and ANA_COMMAND
' and the IRCommand objects used elsewhere, and fills the stereo configuration grids from the
' shared glStereoCommand structure. ExportDataCommand reads the selected table, prefers the
' analytic copy of each command when one exists, and hands the resulting collection to listeners
' through OnIrCmdSelected or OnIrCmdNoSelected. InsertIRCommand works in the other direction: it
' replaces the selected table with an imported collection, resolves frequency or duty differences
' with the user, and reloads both bound tables, while ResetCommandSelect clears the same selection
' state. Tree view clicks are routed through LoadGRDStereoConfig, which decides from the node name
' whether to show a source description or the command slots of an ON, OFF, command or cycle event.
' The delete button clears a slot in place and then redraws the same node.
Imports Janus.Windows.UI.CommandBars
Imports System.Windows.Forms

Partial Public Class frmMain
    Inherits System.Windows.Forms.UserControl

#Region "Private Event Publish"
    'Event to edit Frame Command
#End Region

#Region "Export Command Data"

    ''' <summary>
    ''' Builds one IRCommand per SELECTED_COMMAND row and raises OnIrCmdSelected with the whole
    ''' collection, or OnIrCmdNoSelected when the table is empty. Any exception inside the Try shows
    ''' the NOTEXPORT message instead. This includes a bad column value, a duplicate CLID key in the
    ''' collection or an error thrown by a handler.
    ''' </summary>
    Private Sub ExportDataCommand()
        Dim SCmdDT As New TiTotalIRDataSet.SELECTED_COMMANDDataTable
        Dim ACmdDT As New TiTotalIRDataSet.ANA_COMMANDDataTable
        Dim ACmdRemoteDT As New TiTotalIRDataSet.ANA_REMOTE_COMMANDDataTable
        Dim oID As Guid
        Dim Irc As IRCommand
        Dim IRCmdColl As New Collection
        Dim m, d As Integer
        Dim dr As DataRow
        Dim drr As DataRow
        Try

            ' Columns of the selected row are read by position below: 0 model, 1 command id, 2
            ' typology, 3 brand, 4 name, 6 header array, 7 data array, 8 frequency, 9 duty.
            SelecteD_COMMANDTableAdapter.Fill(SCmdDT)
            If SCmdDT.Rows.Count > 0 Then
                For Each drr In SCmdDT.Rows
                    'Read Command data from selected command table
                    Irc = New IRCommand
                    ' Columns 0 to 3 are converted implicitly, so a DBNull there raises an
                    ' exception and ends the whole export in the Catch. Column 4 goes through
                    ' ToString, which turns DBNull into an empty string.
                    Irc.Typology = drr.Item(2)
                    Irc.Brand = drr.Item(3)
                    Irc.CLID = drr.Item(1)
                    Irc.Model = drr.Item(0)
                    Irc.Name = drr.Item(4).ToString
                    'Check if modification occurred

                    AnA_COMMANDTableAdapter.FillByID_COMMAND(ACmdDT, Irc.CLID)
                    'Command didn't exist into analytic command configuration than manage it from selected command data table
                    If ACmdDT.Rows.Count > 0 Then
                        ' When the command exists in ANA_COMMAND, its header, data, frequency and
                        ' duty take priority over the values stored in the selected row. Only the
                        ' first matching analytic row is used.
                        dr = ACmdDT.Rows(0)
                        ' Array.Copy is reached through the instance and copies as many elements
                        ' as Irc.Herader already holds (upper bound + 1) from the dataset array.
                        ' The source must therefore be at least that long, and the destination
                        ' keeps its size.
                        Irc.Herader.Copy(dr.Item(3), Irc.Herader, Irc.Herader.GetUpperBound(0) + 1)
                        Irc.Data.Copy(dr.Item(4), Irc.Data, Irc.Data.GetUpperBound(0) + 1)
                        oID = dr.Item(2)
                        ' Frequency and duty are read by column name here, but by position (8 and
                        ' 9) in the fallback branch.
                        m = dr.Item("DUTY")
                        d = dr.Item("FREQUENCY")
                        Irc.Duty = m
                        Irc.Freq = d
                        ' Besides the Freq and Duty properties, the values are also written into
                        ' header positions 12 (frequency) and 13 (duty), overwriting what the
                        ' stored header had there. Example: FREQUENCY 38 and DUTY 33 give
                        ' Herader(12) = 38 and Herader(13) = 33.
                        Irc.Herader(12) = d
                        Irc.Herader(13) = m
                        'Import Command add to software collection
                        IRCmdColl.Add(Irc, drr.Item(1).ToString)
                    Else
                        ' This is the fallback when no analytic row matches. Header and data come
                        ' from columns 6 and 7 of the selected row, frequency from column 8 and
                        ' duty from column 9, with the same header positions 12 and 13
                        ' overwritten.
                        Irc.Herader.Copy(drr.Item(6), Irc.Herader, Irc.Herader.GetUpperBound(0) + 1)
                        Irc.Data.Copy(drr.Item(7), Irc.Data, Irc.Data.GetUpperBound(0) + 1)
                        m = drr.Item(9)
                        d = drr.Item(8)
                        Irc.Duty = m
                        Irc.Freq = d
                        Irc.Herader(12) = d
                        Irc.Herader(13) = m
                        'Import Command add to software collection
                        IRCmdColl.Add(Irc, drr.Item(1).ToString)
                    End If
                Next
                'Raise Event if Some command was been selected
                RaiseEvent OnIrCmdSelected(IRCmdColl)
            Else
                'Raise Event if none Command was been selected
                RaiseEvent OnIrCmdNoSelected()
            End If


        Catch ex As Exception
            MsgBox(My.Resources.NOTEXPORT & vbCr & ex.Message, MsgBoxStyle.Critical, My.Resources.WARNING)
        End Try
        ' Disposal sits after the Try, so it runs on both the success path and the error path,
        ' because the Catch does not rethrow.
        SCmdDT.Dispose()
        ACmdDT.Dispose()

    End Sub
#End Region

#Region "Public Sub and Function"

    ''' <summary>
    ''' Replaces the current selection with the imported commands and returns True only when the
    ''' import is applied. An empty collection, a Cancel answer or an exception all end with the
    ''' function's default value False.
    ''' </summary>
    Function InsertIRCommand(ByVal IRCmdCollection As Collection) As Boolean
        Dim oCLID As Guid
        Dim oID As Guid
        Dim oCLBrand As String = ""
        Dim Irc As IRCommand
        Dim nn As Integer
        Dim SCmdDT As New TiTotalIRDataSet.SELECTED_COMMANDDataTable
        Dim DR As DataRow

        If IRCmdCollection.Count > 0 Then
            Try
                'Reset all table data
                SelecteD_COMMANDTableAdapter.DeleteALL()
                ' The selected table is emptied and the analytic commands are deselected with
                ' False before inserting, so the selection afterwards holds only the imported
                ' commands.
                AnA_COMMANDTableAdapter.UpdateDeselectAll(False)

                'Insert in selected table all import command 
                For Each Irc In IRCmdCollection
                    ' Each imported command is inserted with its own CLID as command id, its
                    ' header, data, frequency and duty, and False as the last argument.
                    SelecteD_COMMANDTableAdapter.InsertImportData(Irc.CLID, Irc.Name, Irc.Model, Irc.Brand, Irc.Typology, Irc.Herader, Irc.Data, Irc.Freq, Irc.Duty, False)
                Next
                ' nn first holds the count returned by GetNumFreqDutyDifferent and is then reused
                ' for the MsgBox answer. A count of zero is treated as an implicit Yes.
                nn = AnA_COMMANDTableAdapter.GetNumFreqDutyDifferent
                If nn > 0 Then
                    ' Yes updates the stored commands through UpdateCMDDB. No keeps the existing
                    ' analytic commands and adds the imported ones as new ones. Cancel leaves nn
                    ' at vbCancel, so nothing is reloaded and False is returned, while the rows
                    ' inserted above stay in SELECTED_COMMAND and the analytic selection stays
                    ' cleared.
                    nn = MsgBox(My.Resources.QUESTIONIMPORTUPDDB, MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, My.Resources.WARNING)
                    If nn = vbYes Then
                        ' yes
                        SelecteD_COMMANDTableAdapter.UpdateCMDDB()

                    ElseIf nn = vbNo Then
                        'vbNo 
                        SelecteD_COMMANDTableAdapter.FillByNewImport(SCmdDT)
                        If SCmdDT.Rows.Count > 0 Then
                            For Each DR In SCmdDT.Rows
                                'Insert New Command
                                oID = System.Guid.NewGuid
                                ' Each new analytic row gets a fresh GUID and is attached to the
                                ' same remote command as the analytic command whose ID_COMMAND the
                                ' imported row carries. The selected row is then repointed to the
                                ' new GUID so it refers to the new copy.
                                oCLID = AnA_COMMANDTableAdapter.GetID_REMOTE_COMMANDFromID_COMMAND(DR.Item("ID_COMMAND"))
                                AnA_COMMANDTableAdapter.Insert(oID, DR.Item("ANA_COMMAND_DESCRI"), oCLID, DR.Item("PARAM_DATA"), DR.Item("ROW_DATA"), DR.Item("FREQUENCY"), DR.Item("DUTY"), True)
                                'Update Select Command ID
                                SelecteD_COMMANDTableAdapter.UpdateID_COMMAND(oID, DR.Item("ID_COMMAND"))

                            Next
                        End If
                        SCmdDT.Dispose()
                        ' The No path then finishes like Yes, so the reload below also runs for
                        ' it.
                        nn = vbYes
                    Else
                        'vbCancel 
                    End If
                Else
                    nn = vbYes
                End If
                If nn = vbYes Then
                    ' The reload runs in this order: mark analytic commands for import, refill
                    ' ANA_COMMAND for the remote in glID_REMOTE_COMMAND, update the selected data,
                    ' then refill SELECTED_COMMAND so both bound tables show the result.
                    AnA_COMMANDTableAdapter.Select4Import(True)
                    AnA_COMMANDTableAdapter.FillByID_REMOTE_COMMAND(TiTotalIRDataSet.ANA_COMMAND, ModGen.glID_REMOTE_COMMAND)
                    SelecteD_COMMANDTableAdapter.UpdateALLData()
                    SelecteD_COMMANDTableAdapter.Fill(TiTotalIRDataSet.SELECTED_COMMAND)
                    Return True
                End If

            Catch ex As Exception
                ' After this message the function returns False. Any table changes made before the
                ' failing step remain in place.
                MsgBox(My.Resources.NOTIMPORT & vbCr & ex.Message, MsgBoxStyle.Critical, My.Resources.WARNING)
            End Try
        End If

    End Function

    ''' <summary>
    ''' Clears the selection in both tables and refills the bound tables for the current remote.
    ''' Returns False on any exception, and the steps before the failing one have already taken
    ''' effect.
    ''' </summary>
    Function ResetCommandSelect() As Boolean
        Try
            SelecteD_COMMANDTableAdapter.DeleteALL()
            SelecteD_COMMANDTableAdapter.Fill(TiTotalIRDataSet.SELECTED_COMMAND)
            AnA_COMMANDTableAdapter.UpdateDeselectAll(False)
            AnA_COMMANDTableAdapter.FillByID_REMOTE_COMMAND(TiTotalIRDataSet.ANA_COMMAND, ModGen.glID_REMOTE_COMMAND)

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

#Region "Command Brand Stereo Config"
    '*************************************************
    'Delete Stereo select command
    '*************************************************
    Private Sub cmdDeleteCMDStereo_Click(ByVal sender As Object, ByVal e As CommandEventArgs) Handles cmdDeleteCMDStereo.Click
        Dim StereoCmd As cCommandStereo = Nothing
        Dim EventCmd As cStereoEvent = Nothing
        Dim nn As Long
        ' The slot is only cleared when GetEvenSteroeSelected returns -1, the returned command is
        ' Valid and the user answers Yes. Any other outcome leaves everything unchanged.
        nn = GetEvenSteroeSelected(StereoCmd, EventCmd)
        If nn = -1 Then
            If StereoCmd.Valid Then
                nn = MsgBox(My.Resources.DELETESTEROCMD, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.WARNING)
                If nn = vbYes Then
                    ' yes
                    If Not StereoCmd Is Nothing Then
                        ' Clearing gives the slot new random GUIDs, empty text, zero frequency and
                        ' duty and Valid False. Potenza, Delay, Ordine and ToImport are not
                        ' touched, so the slot keeps its row position in the grid.
                        StereoCmd.CLSID = System.Guid.NewGuid
                        StereoCmd.ID_REMOTE_COMMAND = System.Guid.NewGuid
                        StereoCmd.Modello = ""
                        StereoCmd.Tipo = ""
                        StereoCmd.Marca = ""
                        StereoCmd.Comando = ""
                        StereoCmd.Freq = 0
                        StereoCmd.Duty = 0
                        StereoCmd.Valid = False
                        ' The command count is recomputed, and the grid is reloaded for the
                        ' currently selected node, which the click handler sets. The cleared slot
                        ' is therefore redrawn with no brand.
                        GetSteroCommandNumber()
                        LoadGRDStereoConfig(TWStereo.SelectedNode.Name)
                    End If

                Else
                    'no
                End If
            End If

        End If
    End Sub
    '*************************************************
    'Manage Mouse Click On TreeView
    '*************************************************
    Private Sub TWStereo_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TWStereo.NodeMouseClick
        ' Errors are ignored, so a failed commit or reload does not interrupt the click. Pending
        ' grid edits are committed before the grid is rebuilt for another node. The clicked node
        ' is also made the selected one, because a right click does not select it by itself and
        ' the delete button reads TWStereo.SelectedNode.
        On Error Resume Next
        grdEventStereo.UpdateData()
        TWStereo.SelectedNode = e.Node
        Call LoadGRDStereoConfig(e.Node.Name)
    End Sub

    ''' <summary>
    ''' Rebuilds the grids for one tree node, chosen by the upper-cased node name so the match
    ''' ignores case. On Error Resume Next makes each failing statement be skipped rather than stop
    ''' the load. Source nodes show one description row, and event, command and cycle nodes fill one
    ''' grid row per command slot.
    ''' </summary>
    Private Sub LoadGRDStereoConfig(ByVal NodeName As String)
        Dim rCommandStereo As cCommandStereo
        On Error Resume Next
        Dim i, ns As Integer
        Dim rd As Janus.Windows.GridEX.GridEXRow
        Dim n99, ncmd As Integer
        n99 = grdEventStereo.Row
        ' n99 holds the order number (Ordine) of the first invalid slot read, or -1 while none is
        ' found.
        n99 = -1
        ' UpdateTreeStereo runs first on every call, before either grid is touched.
        UpdateTreeStereo()
        Select Case UCase(NodeName)
            ' Each of the four source nodes hides the delete button and shows a single description
            ' row in grdStereoDescri, which is brought to the front over the event grid.
            Case "NSOURCE1"
                cmdDeleteCMDStereo.Visible = Janus.Windows.UI.InheritableBoolean.False
                grdStereoDescri.ClearItems()
                grdStereoDescri.BringToFront()
                rd = grdStereoDescri.AddItem
                rd.BeginEdit()
                rd.Cells("descri").Value = glStereoCommand.Sorgente1.Descrizione
                rd.EndEdit()

            Case "NSOURCE2"
                cmdDeleteCMDStereo.Visible = Janus.Windows.UI.InheritableBoolean.False
                grdStereoDescri.ClearItems()
                grdStereoDescri.BringToFront()
                rd = grdStereoDescri.AddItem
                rd.BeginEdit()
                rd.Cells("descri").Value = glStereoCommand.Sorgente2.Descrizione
                rd.EndEdit()

            Case "NSOURCE3"
                cmdDeleteCMDStereo.Visible = Janus.Windows.UI.InheritableBoolean.False
                grdStereoDescri.ClearItems()
                grdStereoDescri.BringToFront()
                rd = grdStereoDescri.AddItem
                rd.BeginEdit()
                rd.Cells("descri").Value = glStereoCommand.Sorgente3.Descrizione
                rd.EndEdit()

            Case "NSOURCE4"
                cmdDeleteCMDStereo.Visible = Janus.Windows.UI.InheritableBoolean.False
                grdStereoDescri.ClearItems()
                grdStereoDescri.BringToFront()
                rd = grdStereoDescri.AddItem
                rd.BeginEdit()
                rd.Cells("descri").Value = glStereoCommand.Sorgente4.Descrizione
                rd.EndEdit()

            ' OFF events have three slots and ON events have four. All rows are added first so
            ' that GetRow below can address any of them.
            Case "NOFF", "NON"
                'Event data
                If UCase(NodeName) = "NOFF" Then
                    ns = 3
                Else
                    ns = 4
                End If
                cmdDeleteCMDStereo.Visible = Janus.Windows.UI.InheritableBoolean.True
                grdEventStereo.BringToFront()
                grdEventStereo.ClearItems()
                For i = 1 To ns
                    rd = grdEventStereo.AddItem
                Next

                For i = 1 To ns
                    Select Case i
                        Case 1

                            If UCase(NodeName) = "NON" Then
                                rCommandStereo = glStereoCommand.Evento_ON.evCommand1
                            Else
                                rCommandStereo = glStereoCommand.Evento_OFF.evCommand1
                            End If

                        Case 2

                            If UCase(NodeName) = "NON" Then
                                rCommandStereo = glStereoCommand.Evento_ON.evCommand2
                            Else
                                rCommandStereo = glStereoCommand.Evento_OFF.evCommand2
                            End If

                        Case 3

                            If UCase(NodeName) = "NON" Then
                                rCommandStereo = glStereoCommand.Evento_ON.evCommand3
                            Else
                                rCommandStereo = glStereoCommand.Evento_OFF.evCommand3
                            End If

                        Case 4

                            If UCase(NodeName) = "NON" Then
                                rCommandStereo = glStereoCommand.Evento_ON.evCommand4
                            Else
                                rCommandStereo = glStereoCommand.Evento_OFF.evCommand4
                            End If

                    End Select

                    ' The target row comes from the slot's Ordine, not from the loop index: Ordine
                    ' 1 fills row 0 and Ordine 3 fills row 2. Ordine must lie between 1 and the
                    ' row count for the slot to land in its own row.
                    rd = grdEventStereo.GetRow(rCommandStereo.Ordine - 1)
                    rd.BeginEdit()
                    rd.Cells("command").Value = rCommandStereo.Comando
                    ' Brand and model are written as "brand/model" only for a valid slot. For an
                    ' invalid slot the marca cell is not written.
                    If rCommandStereo.Valid Then
                        rd.Cells("marca").Value = rCommandStereo.Marca & "/" & rCommandStereo.Modello
                    End If

                    rd.Cells("potenza").Value = rCommandStereo.Potenza
                    rd.Cells("delay").Value = rCommandStereo.Delay
                    rd.Cells("ordine").Value = rCommandStereo.Ordine
                    rd.Cells("valido").Value = rCommandStereo.Valid
                    ' Records the Ordine of the first invalid slot in loop order, so the grid can
                    ' select it afterwards.
                    If n99 = -1 And Not rCommandStereo.Valid Then
                        n99 = rCommandStereo.Ordine
                    End If
                    rd.Cells("import").Value = rCommandStereo.ToImport

                    rd.EndEdit()
                Next

            Case "NCOMMAND1", "NCOMMAND2", "NCOMMAND3", "NCOMMAND4"
                ' The node number is the text after the prefix, converted implicitly to Integer.
                ' For example, "NCOMMAND3" becomes "3" and then 3, which selects Sorgente3.
                ncmd = Replace(UCase(NodeName), "NCOMMAND", "")
                grdEventStereo.ClearItems()
                grdEventStereo.BringToFront()
                cmdDeleteCMDStereo.Visible = Janus.Windows.UI.InheritableBoolean.True
                ' Command and cycle events use three rows, and the loop index picks evCommand1 to
                ' evCommand3 of the chosen source.
                For i = 1 To 3
                    rd = grdEventStereo.AddItem
                Next
                For i = 1 To 3
                    Select Case i
                        Case 1
                            Select Case ncmd
                                Case 1
                                    rCommandStereo = glStereoCommand.Sorgente1.CommandEvent.evCommand1
                                Case 2
                                    rCommandStereo = glStereoCommand.Sorgente2.CommandEvent.evCommand1
                                Case 3
                                    rCommandStereo = glStereoCommand.Sorgente3.CommandEvent.evCommand1
                                Case 4
                                    rCommandStereo = glStereoCommand.Sorgente4.CommandEvent.evCommand1

                            End Select
                        Case 2
                            Select Case ncmd
                                Case 1
                                    rCommandStereo = glStereoCommand.Sorgente1.CommandEvent.evCommand2
                                Case 2
                                    rCommandStereo = glStereoCommand.Sorgente2.CommandEvent.evCommand2
                                Case 3
                                    rCommandStereo = glStereoCommand.Sorgente3.CommandEvent.evCommand2
                                Case 4
                                    rCommandStereo = glStereoCommand.Sorgente4.CommandEvent.evCommand2

                            End Select
                        Case 3
                            Select Case ncmd
                                Case 1
                                    rCommandStereo = glStereoCommand.Sorgente1.CommandEvent.evCommand3
                                Case 2
                                    rCommandStereo = glStereoCommand.Sorgente2.CommandEvent.evCommand3
                                Case 3
                                    rCommandStereo = glStereoCommand.Sorgente3.CommandEvent.evCommand3
                                Case 4
                                    rCommandStereo = glStereoCommand.Sorgente4.CommandEvent.evCommand3

                            End Select
                        Case 4
                            Select Case ncmd
                                Case 1
                                    rCommandStereo = glStereoCommand.Sorgente1.CommandEvent.evCommand4
                                Case 2
                                    rCommandStereo = glStereoCommand.Sorgente2.CommandEvent.evCommand4
                                Case 3
                                    rCommandStereo = glStereoCommand.Sorgente3.CommandEvent.evCommand4
                                Case 4
                                    rCommandStereo = glStereoCommand.Sorgente4.CommandEvent.evCommand4
                            End Select

                    End Select

                    ' The placement and validity rules match the ON/OFF case: the row is Ordine -
                    ' 1, the brand is written only when valid, and the first invalid Ordine is
                    ' kept in n99.
                    rd = grdEventStereo.GetRow(rCommandStereo.Ordine - 1)
                    rd.BeginEdit()
                    rd.Cells("command").Value = rCommandStereo.Comando
                    If rCommandStereo.Valid Then
                        rd.Cells("marca").Value = rCommandStereo.Marca & "/" & rCommandStereo.Modello
                    End If

                    rd.Cells("potenza").Value = rCommandStereo.Potenza
                    rd.Cells("delay").Value = rCommandStereo.Delay
                    rd.Cells("ordine").Value = rCommandStereo.Ordine
                    rd.Cells("valido").Value = rCommandStereo.Valid
                    If n99 = -1 And Not rCommandStereo.Valid Then
                        n99 = rCommandStereo.Ordine
                    End If
                    rd.Cells("import").Value = rCommandStereo.ToImport

                    rd.EndEdit()

                Next
            Case "NCYCLE1", "NCYCLE2", "NCYCLE3", "NCYCLE4"
                ' Works the same way as the command nodes, but reads the CycleEvent of the chosen
                ' source instead of its CommandEvent.
                ncmd = Replace(UCase(NodeName), "NCYCLE", "")
                grdEventStereo.ClearItems()
                grdEventStereo.BringToFront()
                cmdDeleteCMDStereo.Visible = Janus.Windows.UI.InheritableBoolean.True
                For i = 1 To 3
                    rd = grdEventStereo.AddItem
                Next
                For i = 1 To 3
                    Select Case i
                        Case 1
                            Select Case ncmd
                                Case 1
                                    rCommandStereo = glStereoCommand.Sorgente1.CycleEvent.evCommand1
                                Case 2
                                    rCommandStereo = glStereoCommand.Sorgente2.CycleEvent.evCommand1
                                Case 3
                                    rCommandStereo = glStereoCommand.Sorgente3.CycleEvent.evCommand1
                                Case 4
                                    rCommandStereo = glStereoCommand.Sorgente4.CycleEvent.evCommand1

                            End Select
                        Case 2
                            Select Case ncmd
                                Case 1
                                    rCommandStereo = glStereoCommand.Sorgente1.CycleEvent.evCommand2
                                Case 2
                                    rCommandStereo = glStereoCommand.Sorgente2.CycleEvent.evCommand2
                                Case 3
                                    rCommandStereo = glStereoCommand.Sorgente3.CycleEvent.evCommand2
                                Case 4
                                    rCommandStereo = glStereoCommand.Sorgente4.CycleEvent.evCommand2

                            End Select
                        Case 3
                            Select Case ncmd
                                Case 1
                                    rCommandStereo = glStereoCommand.Sorgente1.CycleEvent.evCommand3
                                Case 2
                                    rCommandStereo = glStereoCommand.Sorgente2.CycleEvent.evCommand3
                                Case 3
                                    rCommandStereo = glStereoCommand.Sorgente3.CycleEvent.evCommand3
                                Case 4
                                    rCommandStereo = glStereoCommand.Sorgente4.CycleEvent.evCommand3

                            End Select
                        Case 4
                            Select Case ncmd
                                Case 1
                                    rCommandStereo = glStereoCommand.Sorgente1.CycleEvent.evCommand4
                                Case 2
                                    rCommandStereo = glStereoCommand.Sorgente2.CycleEvent.evCommand4
                                Case 3
                                    rCommandStereo = glStereoCommand.Sorgente3.CycleEvent.evCommand4
                                Case 4
                                    rCommandStereo = glStereoCommand.Sorgente4.CycleEvent.evCommand4
                            End Select

                    End Select

                    ' Ordine again picks the row, so a cycle slot with Ordine 2 fills row 1
                    ' regardless of which loop pass read it.
                    rd = grdEventStereo.GetRow(rCommandStereo.Ordine - 1)
                    rd.BeginEdit()
                    rd.Cells("command").Value = rCommandStereo.Comando
                    If rCommandStereo.Valid Then
                        rd.Cells("marca").Value = rCommandStereo.Marca & "/" & rCommandStereo.Modello
                    End If

                    rd.Cells("potenza").Value = rCommandStereo.Potenza
                    rd.Cells("delay").Value = rCommandStereo.Delay
                    rd.Cells("ordine").Value = rCommandStereo.Ordine
                    rd.Cells("valido").Value = rCommandStereo.Valid
                    If n99 = -1 And Not rCommandStereo.Valid Then
                        n99 = rCommandStereo.Ordine
                    End If
                    rd.Cells("import").Value = rCommandStereo.ToImport

                    rd.EndEdit()

                Next


            ' Any other node name empties both grids and leaves the delete button visibility as it
            ' was.
            Case Else

                grdEventStereo.ClearItems()
                grdStereoDescri.ClearItems()

        End Select
        ' Example: if the first invalid slot read has Ordine 2, n99 = 2 and row 1 is
        ' selected. With none invalid, row 0 is selected. Source description nodes leave n99 at
        ' -1, so the event grid also goes to row 0.
        If n99 >= 0 Then
            ' The grid Row is zero-based while Ordine starts at 1, hence the subtraction.
            grdEventStereo.Row = n99 - 1

        Else
            grdEventStereo.Row = 0

        End If


    End Sub
#End Region

End Class
