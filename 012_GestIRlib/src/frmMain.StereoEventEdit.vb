' Copies each edit made in the stereo event grid back into the shared glStereoCommand structure,
' one cell at a time. When a delay or potenza cell changes, the handler first refills an emptied
' cell with a default. It then reads the row's ordine value to pick one of four command slots. The
' name of the node selected in the TWStereo tree picks which event group receives the value. The
' grid rows are therefore taken to belong to whichever group is selected in the tree when the edit
' lands, so the tree selection and the grid contents must be kept in step.
Imports GestIRlib.ModGen
Imports System.Data.OleDb
Imports Janus.Windows.GridEX
Imports GestIRLib.ModGestDB
Imports GestIRLib.ClassBarraPulsanti
Imports GestIRLib.ClassGestSTATUS
Imports GestIRLib.ModConfigurazione
Imports GestIRLib.LanguageResource


Partial Public Class frmMain
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Runs after a grid cell is committed. It writes at most one field of glStereoCommand per
    ''' call: the Delay or Potenza of slot evCommand1 to evCommand4 within the group chosen by the
    ''' tree node. Edits to any other column fall through both column switches and change nothing in
    ''' the structure, although ordine is still read.
    ''' </summary>
    Private Sub grdEventStereo_CellUpdated(ByVal sender As Object, ByVal e As ColumnActionEventArgs) Handles grdEventStereo.CellUpdated
        Dim i As Integer
        ' Any runtime error, such as a failed conversion or a missing tree selection, is swallowed
        ' and execution carries on with the following statement. A bad value can therefore leave
        ' the target field unchanged with no message to the user.
        On Error Resume Next
        ' Without a current row there are no delay, potenza or ordine cells to read, so the
        ' handler stops before touching the structure.
        If grdEventStereo.CurrentRow Is Nothing Then Exit Sub
        ' Column keys are compared in upper case, so the grid keys "delay" and "potenza" match the
        ' "DELAY" and "POTENZA" cases regardless of their casing.
        Select Case UCase(e.Column.Key)
            Case "DELAY"
                ' An emptied delay cell is reset to 3 before the copy step below. The structure
                ' therefore receives 3 rather than an empty value, and the grid shows the same
                ' number.
                If grdEventStereo.CurrentRow.Cells.Item("delay").Value.ToString = "" Then
                    grdEventStereo.CurrentRow.Cells.Item("delay").Value = 3
                End If
            Case "POTENZA"
                ' An emptied potenza cell is reset to 0 before the copy, for the same reason as
                ' the delay default above.
                If grdEventStereo.CurrentRow.Cells.Item("potenza").Value.ToString = "" Then
                    grdEventStereo.CurrentRow.Cells.Item("potenza").Value = 0
                End If
        End Select
        ' The row's ordine value selects the slot: 1 maps to evCommand1 and so on up to 4. Any
        ' other number matches no inner Case, so nothing is written. For example, ordine "3"
        ' becomes 3 and targets evCommand3 of the chosen group.
        i = CInt(grdEventStereo.CurrentRow.Cells.Item("ordine").Value)
        ' The selected tree node's name, upper-cased, decides the event group. NOFF and NON map to
        ' the OFF and ON events. NCOMMANDn and NCYCLEn map to the CommandEvent and CycleEvent of
        ' Sorgente n. A node with any other name leaves the structure untouched.
        Select Case UCase(TWStereo.SelectedNode.Name)
            ' OFF event group. The cell value is assigned as is and converted to the field's type
            ' by the assignment itself.
            Case "NOFF"
                Select Case UCase(e.Column.Key)
                    ' Worked case: with NOFF selected, clearing the delay on the row whose ordine
                    ' is 2 first sets the cell to 3. That 3 is then stored in
                    ' Evento_OFF.evCommand2.Delay.
                    Case "DELAY"
                        Select Case i
                            Case 1
                                glStereoCommand.Evento_OFF.evCommand1.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                            Case 2
                                glStereoCommand.Evento_OFF.evCommand2.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                            Case 3
                                glStereoCommand.Evento_OFF.evCommand3.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                            Case 4
                                glStereoCommand.Evento_OFF.evCommand4.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                        End Select
                    ' Potenza is stored the same way as delay. An emptied cell arrives here
                    ' already set to 0.
                    Case "POTENZA"
                        Select Case i
                            Case 1
                                glStereoCommand.Evento_OFF.evCommand1.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                            Case 2
                                glStereoCommand.Evento_OFF.evCommand2.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                            Case 3
                                glStereoCommand.Evento_OFF.evCommand3.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                            Case 4
                                glStereoCommand.Evento_OFF.evCommand4.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                        End Select
                End Select
            ' ON event group, handled exactly like the OFF group but writing into Evento_ON.
            Case "NON"
                Select Case UCase(e.Column.Key)
                    Case "DELAY"
                        Select Case i
                            Case 1
                                glStereoCommand.Evento_ON.evCommand1.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                            Case 2
                                glStereoCommand.Evento_ON.evCommand2.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                            Case 3
                                glStereoCommand.Evento_ON.evCommand3.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                            Case 4
                                glStereoCommand.Evento_ON.evCommand4.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                        End Select
                    Case "POTENZA"
                        Select Case i
                            Case 1
                                glStereoCommand.Evento_ON.evCommand1.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                            Case 2
                                glStereoCommand.Evento_ON.evCommand2.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                            Case 3
                                glStereoCommand.Evento_ON.evCommand3.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                            Case 4
                                glStereoCommand.Evento_ON.evCommand4.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                        End Select
                End Select
            ' The digit at the end of the node name is the Sorgente number. NCOMMAND1 edits
            ' Sorgente1.CommandEvent, which is kept apart from Sorgente1.CycleEvent under NCYCLE1.
            ' The same row and column therefore reach a different field depending on which of the
            ' two nodes is selected.
            Case "NCOMMAND1"
                Select Case UCase(e.Column.Key)
                    Case "DELAY"
                        Select Case i
                            Case 1
                                glStereoCommand.Sorgente1.CommandEvent.evCommand1.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                            Case 2
                                glStereoCommand.Sorgente1.CommandEvent.evCommand2.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                            Case 3
                                glStereoCommand.Sorgente1.CommandEvent.evCommand3.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                            Case 4
                                glStereoCommand.Sorgente1.CommandEvent.evCommand4.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                        End Select
                    Case "POTENZA"
                        Select Case i
                            Case 1
                                glStereoCommand.Sorgente1.CommandEvent.evCommand1.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                            Case 2
                                glStereoCommand.Sorgente1.CommandEvent.evCommand2.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                            Case 3
                                glStereoCommand.Sorgente1.CommandEvent.evCommand3.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                            Case 4
                                glStereoCommand.Sorgente1.CommandEvent.evCommand4.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                        End Select
                End Select

            ' Command events of Sorgente2, with the same slot and column mapping as Sorgente1.
            Case "NCOMMAND2"
                Select Case UCase(e.Column.Key)
                    Case "DELAY"
                        Select Case i
                            Case 1
                                glStereoCommand.Sorgente2.CommandEvent.evCommand1.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                            Case 2
                                glStereoCommand.Sorgente2.CommandEvent.evCommand2.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                            Case 3
                                glStereoCommand.Sorgente2.CommandEvent.evCommand3.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                            Case 4
                                glStereoCommand.Sorgente2.CommandEvent.evCommand4.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                        End Select
                    Case "POTENZA"
                        Select Case i
                            Case 1
                                glStereoCommand.Sorgente2.CommandEvent.evCommand1.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                            Case 2
                                glStereoCommand.Sorgente2.CommandEvent.evCommand2.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                            Case 3
                                glStereoCommand.Sorgente2.CommandEvent.evCommand3.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                            Case 4
                                glStereoCommand.Sorgente2.CommandEvent.evCommand4.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                        End Select
                End Select

            ' Command events of Sorgente3, with the same slot and column mapping.
            Case "NCOMMAND3"
                Select Case UCase(e.Column.Key)
                    Case "DELAY"
                        Select Case i
                            Case 1
                                glStereoCommand.Sorgente3.CommandEvent.evCommand1.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                            Case 2
                                glStereoCommand.Sorgente3.CommandEvent.evCommand2.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                            Case 3
                                glStereoCommand.Sorgente3.CommandEvent.evCommand3.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                            Case 4
                                glStereoCommand.Sorgente3.CommandEvent.evCommand4.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                        End Select
                    Case "POTENZA"
                        Select Case i
                            Case 1
                                glStereoCommand.Sorgente3.CommandEvent.evCommand1.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                            Case 2
                                glStereoCommand.Sorgente3.CommandEvent.evCommand2.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                            Case 3
                                glStereoCommand.Sorgente3.CommandEvent.evCommand3.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                            Case 4
                                glStereoCommand.Sorgente3.CommandEvent.evCommand4.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                        End Select
                End Select

            ' Command events of Sorgente4, the last source with a command group handled here.
            Case "NCOMMAND4"
                Select Case UCase(e.Column.Key)
                    Case "DELAY"
                        Select Case i
                            Case 1
                                glStereoCommand.Sorgente4.CommandEvent.evCommand1.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                            Case 2
                                glStereoCommand.Sorgente4.CommandEvent.evCommand2.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                            Case 3
                                glStereoCommand.Sorgente4.CommandEvent.evCommand3.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                            Case 4
                                glStereoCommand.Sorgente4.CommandEvent.evCommand4.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                        End Select
                    Case "POTENZA"
                        Select Case i
                            Case 1
                                glStereoCommand.Sorgente4.CommandEvent.evCommand1.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                            Case 2
                                glStereoCommand.Sorgente4.CommandEvent.evCommand2.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                            Case 3
                                glStereoCommand.Sorgente4.CommandEvent.evCommand3.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                            Case 4
                                glStereoCommand.Sorgente4.CommandEvent.evCommand4.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                        End Select
                End Select


            ' Cycle events of Sorgente1. These mirror the command groups but write into CycleEvent
            ' instead of CommandEvent.
            Case "NCYCLE1"
                Select Case UCase(e.Column.Key)
                    ' Worked case: with NCYCLE1 selected, typing 5 into the delay of the row with
                    ' ordine 4 stores 5 in Sorgente1.CycleEvent.evCommand4.Delay. The command
                    ' group for the same source is left as it was.
                    Case "DELAY"
                        Select Case i
                            Case 1
                                glStereoCommand.Sorgente1.CycleEvent.evCommand1.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                            Case 2
                                glStereoCommand.Sorgente1.CycleEvent.evCommand2.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                            Case 3
                                glStereoCommand.Sorgente1.CycleEvent.evCommand3.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                            Case 4
                                glStereoCommand.Sorgente1.CycleEvent.evCommand4.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                        End Select
                    Case "POTENZA"
                        Select Case i
                            Case 1
                                glStereoCommand.Sorgente1.CycleEvent.evCommand1.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                            Case 2
                                glStereoCommand.Sorgente1.CycleEvent.evCommand2.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                            Case 3
                                glStereoCommand.Sorgente1.CycleEvent.evCommand3.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                            Case 4
                                glStereoCommand.Sorgente1.CycleEvent.evCommand4.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                        End Select
                End Select

            ' Cycle events of Sorgente2, with the same slot and column mapping.
            Case "NCYCLE2"
                Select Case UCase(e.Column.Key)
                    Case "DELAY"
                        Select Case i
                            Case 1
                                glStereoCommand.Sorgente2.CycleEvent.evCommand1.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                            Case 2
                                glStereoCommand.Sorgente2.CycleEvent.evCommand2.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                            Case 3
                                glStereoCommand.Sorgente2.CycleEvent.evCommand3.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                            Case 4
                                glStereoCommand.Sorgente2.CycleEvent.evCommand4.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                        End Select
                    Case "POTENZA"
                        Select Case i
                            Case 1
                                glStereoCommand.Sorgente2.CycleEvent.evCommand1.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                            Case 2
                                glStereoCommand.Sorgente2.CycleEvent.evCommand2.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                            Case 3
                                glStereoCommand.Sorgente2.CycleEvent.evCommand3.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                            Case 4
                                glStereoCommand.Sorgente2.CycleEvent.evCommand4.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                        End Select
                End Select

            ' Cycle events of Sorgente3, with the same slot and column mapping.
            Case "NCYCLE3"
                Select Case UCase(e.Column.Key)
                    Case "DELAY"
                        Select Case i
                            Case 1
                                glStereoCommand.Sorgente3.CycleEvent.evCommand1.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                            Case 2
                                glStereoCommand.Sorgente3.CycleEvent.evCommand2.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                            Case 3
                                glStereoCommand.Sorgente3.CycleEvent.evCommand3.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                            Case 4
                                glStereoCommand.Sorgente3.CycleEvent.evCommand4.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                        End Select
                    Case "POTENZA"
                        Select Case i
                            Case 1
                                glStereoCommand.Sorgente3.CycleEvent.evCommand1.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                            Case 2
                                glStereoCommand.Sorgente3.CycleEvent.evCommand2.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                            Case 3
                                glStereoCommand.Sorgente3.CycleEvent.evCommand3.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                            Case 4
                                glStereoCommand.Sorgente3.CycleEvent.evCommand4.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                        End Select
                End Select

            ' Cycle events of Sorgente4. Sources beyond 4 have no case here, so a node named for
            ' one would write nothing.
            Case "NCYCLE4"
                Select Case UCase(e.Column.Key)
                    Case "DELAY"
                        Select Case i
                            Case 1
                                glStereoCommand.Sorgente4.CycleEvent.evCommand1.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                            Case 2
                                glStereoCommand.Sorgente4.CycleEvent.evCommand2.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                            Case 3
                                glStereoCommand.Sorgente4.CycleEvent.evCommand3.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                            Case 4
                                glStereoCommand.Sorgente4.CycleEvent.evCommand4.Delay = grdEventStereo.CurrentRow.Cells.Item("delay").Value
                        End Select
                    ' Final branch. After any one of these assignments the handler ends without
                    ' saving or refreshing anything else; the change lives only in
                    ' glStereoCommand.
                    Case "POTENZA"
                        Select Case i
                            Case 1
                                glStereoCommand.Sorgente4.CycleEvent.evCommand1.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                            Case 2
                                glStereoCommand.Sorgente4.CycleEvent.evCommand2.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                            Case 3
                                glStereoCommand.Sorgente4.CycleEvent.evCommand3.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                            Case 4
                                glStereoCommand.Sorgente4.CycleEvent.evCommand4.Potenza = grdEventStereo.CurrentRow.Cells.Item("potenza").Value
                        End Select
                End Select
        End Select
    End Sub


End Class
