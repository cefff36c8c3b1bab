Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Public Class frmMain
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Appends the valid commands of the event named by NodeName to frmTest.myCMDSeqs and returns
    ''' the sum of their delays in TimeOutTot. nCmd is ByRef and is the shared write position: on
    ''' entry it is the index of the last slot already filled, on exit the index of the last slot
    ''' this call filled. For example, nCmd = 5 with three valid commands fills slots 6, 7 and 8 and
    ''' returns 8. Calls for several events can therefore be chained to build one queue. TimeOutTot
    ''' is overwritten, not added to. A caller that chains events must add each returned value
    ''' itself.
    ''' </summary>
    Private Sub LoadStruct4Dwn(ByVal NodeName As String, ByRef nCmd As Integer, ByRef TimeOutTot As Integer)
        Dim bRet As Boolean
        ' Numbers commands within this event only, starting at 1 on every call. nCmd, by contrast,
        ' keeps counting across calls.
        Dim nCmdSeq As Integer = 0
        ' Set once from the matched event's NumCommand, before any Valid flag is read, and never
        ' changed afterwards. Every entry queued for one event therefore carries the same
        ' NCommandTot, even when some of that event's commands are skipped.
        Dim nCmdMax As Integer
        ' Starts at zero because Integer locals default to zero. An unknown NodeName, or an event
        ' whose NumCommand is zero or negative, returns TimeOutTot = 0 and leaves nCmd as passed
        ' in.
        Dim TimeOutTotTmp As Integer


        ' Matching is case-insensitive, so "non", "Non" and "NON" select the same event. A name
        ' that matches no Case adds no entries and gives a zero timeout.
        Select Case UCase(NodeName)
            ' UCase is applied once, before the labels are compared, so each Case label has to be
            ' written in upper case itself. A label containing a lower-case letter could never
            ' match any input. The labels are all distinct, so their order does not change which
            ' branch runs.
            Case "NON"
                ' NCommandTot is taken from NumCommand, not from how many commands pass the Valid
                ' test. If the two disagree, NCommandTot can be larger than the highest NCommand
                ' written. For example, NumCommand = 3 with only evCommand2 valid writes one
                ' entry, with NCommand = 1 and NCommandTot = 3.
                nCmdMax = glStereoCommand.Evento_ON.NumCommand
                ' A zero count skips the whole event even if some evCommandN has Valid set. The
                ' Valid flags are only read once this count is positive.
                If nCmdMax > 0 Then
                    ' This With serves only the Valid tests below. The copy lines name their
                    ' source with full paths, so they do not depend on it.
                    With glStereoCommand.Evento_ON
                        ' Commands are checked and copied in fixed order 1, 2, 3, 4. An invalid
                        ' command is skipped without leaving a gap. Each slot filled and each
                        ' NCommand value stays consecutive.
                        If .evCommand1.Valid = True Then
                            ' nCmd is increased before the write, so the entry lands one past the
                            ' caller's last filled slot. myCMDSeqs must have room for nCmd plus up
                            ' to four entries for this event, or three for every other event.
                            nCmd = nCmd + 1
                            ' nCmdSeq and nCmd rise together, one step per queued command. At the
                            ' end of an event, nCmd minus its value on entry equals nCmdSeq. For
                            ' example, nCmd = 2 on entry with two valid commands leaves nCmd = 4
                            ' and nCmdSeq = 2.
                            nCmdSeq = nCmdSeq + 1
                            ' Inside this inner With, a leading dot refers to the queue entry and
                            ' no longer to the event. That is why every source field below is
                            ' written with its full path.
                            With frmTest.myCMDSeqs(nCmd)
                                ' Comando is stored under Name and Tipo under Tipologia, while
                                ' Marca and Modello keep their names. Code reading the queue must
                                ' use the entry's field names, not the source's.
                                .Name = glStereoCommand.Evento_ON.evCommand1.Comando
                                .Tipologia = glStereoCommand.Evento_ON.evCommand1.Tipo
                                .Marca = glStereoCommand.Evento_ON.evCommand1.Marca
                                .Modello = glStereoCommand.Evento_ON.evCommand1.Modello

                                ' This event is tagged NBlock 1, NSeq 1. The pairs used by this
                                ' method are: power on 1/1, power off 2/1, CycleEvent of source n
                                ' 3/n, and CommandEvent of source n 4/n. Note that cycle events
                                ' use block 3 and command events use block 4.
                                .NBlock = 1
                                ' NSeq is 1 for power on and also for power off, so only NBlock
                                ' separates entries of those two events.
                                .NSeq = 1
                                ' NCommand and NCommandTot together give each entry's position
                                ' within its own event, independent of where the event sits in the
                                ' shared queue.
                                .NCommandTot = nCmdMax
                                ' nCmdSeq has already been increased for this command, so the
                                ' first valid command of an event gets NCommand 1 and never 0.
                                .NCommand = nCmdSeq
                                ' ParamData is assigned first, then slots 8 and 10 are written. In
                                ' the queue entry, those two slots always hold this command's
                                ' Delay and Potenza. They override whatever the source ParamData
                                ' held there. Moving these two lines above the assignment would
                                ' lose them.
                                .ParamData = glStereoCommand.Evento_ON.evCommand1.ParamData
                                ' CInt rounds a non-integral value to the nearest whole number,
                                ' with halves going to the even number. It throws
                                ' OverflowException outside the Integer range.
                                .ParamData(8) = CInt(glStereoCommand.Evento_ON.evCommand1.Delay)
                                ' Writing index 10 needs the copied ParamData to reach at least
                                ' that index, or an IndexOutOfRangeException is raised here. Slot
                                ' 9 is not touched and keeps the value copied with ParamData. If
                                ' either CInt throws, the method exits part-way. When the caller
                                ' passes a variable, nCmd has already been advanced in it, while
                                ' TimeOutTot, written only at the end, keeps the caller's value.
                                .ParamData(10) = CInt(glStereoCommand.Evento_ON.evCommand1.Potenza)
                                ' RowData is copied unchanged. Unlike ParamData, none of it is
                                ' overwritten with Delay or Potenza, so it does not reflect those
                                ' two overrides.
                                .RowData = glStereoCommand.Evento_ON.evCommand1.RowData
                                ' Valid is set last, after every other field of the slot. This
                                ' method never clears slots past the last one it writes. Entries
                                ' left by an earlier, longer queue stay in the array beyond the
                                ' returned nCmd.
                                .Valid = True
                            End With
                            ' The total is summed from Delay as stored, not from the CInt value
                            ' written into ParamData(8). For example, delays of 100, 250 and 50
                            ' give a timeout of 400.
                            TimeOutTotTmp = TimeOutTotTmp + glStereoCommand.Evento_ON.evCommand1.Delay
                        End If
                        ' Same steps as the first command. NCommand is 2 here only if the first
                        ' command was valid; otherwise this entry becomes NCommand 1.
                        If .evCommand2.Valid = True Then
                            ' Trace with Valid flags True, False, True, True and nCmd = 5 on
                            ' entry. Slots 6, 7 and 8 receive evCommand1, evCommand3 and
                            ' evCommand4 as NCommand 1, 2 and 3, and nCmd returns as 8.
                            nCmd = nCmd + 1
                            nCmdSeq = nCmdSeq + 1
                            ' Entries go straight into frmTest.myCMDSeqs as each valid command is
                            ' found, so the queue is built in place rather than assembled
                            ' elsewhere and handed over.
                            With frmTest.myCMDSeqs(nCmd)
                                .Name = glStereoCommand.Evento_ON.evCommand2.Comando
                                .Tipologia = glStereoCommand.Evento_ON.evCommand2.Tipo
                                .Marca = glStereoCommand.Evento_ON.evCommand2.Marca
                                .Modello = glStereoCommand.Evento_ON.evCommand2.Modello

                                .NBlock = 1
                                .NSeq = 1
                                .NCommandTot = nCmdMax
                                .NCommand = nCmdSeq
                                ' ParamData is taken whole from the source command each time.
                                ' Whatever an earlier queue left in this slot's ParamData is
                                ' replaced before slots 8 and 10 are set.
                                .ParamData = glStereoCommand.Evento_ON.evCommand2.ParamData
                                .ParamData(8) = CInt(glStereoCommand.Evento_ON.evCommand2.Delay)
                                .ParamData(10) = CInt(glStereoCommand.Evento_ON.evCommand2.Potenza)
                                .RowData = glStereoCommand.Evento_ON.evCommand2.RowData
                                .Valid = True
                            End With
                            ' A negative Delay is added like any other value, so the total can go
                            ' down. For example, delays of 100 and -30 give 70.
                            TimeOutTotTmp = TimeOutTotTmp + glStereoCommand.Evento_ON.evCommand2.Delay
                        End If
                        ' The third command is tested even when the second was not valid. Each
                        ' flag is checked on its own, and none of them stops the sequence.
                        If .evCommand3.Valid = True Then
                            nCmd = nCmd + 1
                            nCmdSeq = nCmdSeq + 1
                            With frmTest.myCMDSeqs(nCmd)
                                .Name = glStereoCommand.Evento_ON.evCommand3.Comando
                                .Tipologia = glStereoCommand.Evento_ON.evCommand3.Tipo
                                .Marca = glStereoCommand.Evento_ON.evCommand3.Marca
                                .Modello = glStereoCommand.Evento_ON.evCommand3.Modello

                                .NBlock = 1
                                .NSeq = 1
                                .NCommandTot = nCmdMax
                                .NCommand = nCmdSeq
                                .ParamData = glStereoCommand.Evento_ON.evCommand3.ParamData
                                .ParamData(8) = CInt(glStereoCommand.Evento_ON.evCommand3.Delay)
                                .ParamData(10) = CInt(glStereoCommand.Evento_ON.evCommand3.Potenza)
                                .RowData = glStereoCommand.Evento_ON.evCommand3.RowData
                                .Valid = True
                            End With
                            ' TimeOutTotTmp is an Integer. The running sum of delays has to fit in
                            ' it, or the addition raises OverflowException when integer overflow
                            ' checks are enabled.
                            TimeOutTotTmp = TimeOutTotTmp + glStereoCommand.Evento_ON.evCommand3.Delay
                        End If
                        ' Only the power-on event checks a fourth command. Every other event stops
                        ' at evCommand3, so a fourth command set on those events is never queued.
                        If .evCommand4.Valid = True Then
                            ' With all four flags set and nCmd = 10 on entry, this command goes to
                            ' slot 14 as NCommand 4, and nCmd returns as 14.
                            nCmd = nCmd + 1
                            nCmdSeq = nCmdSeq + 1
                            With frmTest.myCMDSeqs(nCmd)
                                .Name = glStereoCommand.Evento_ON.evCommand4.Comando
                                .Tipologia = glStereoCommand.Evento_ON.evCommand4.Tipo
                                .Marca = glStereoCommand.Evento_ON.evCommand4.Marca
                                .Modello = glStereoCommand.Evento_ON.evCommand4.Modello

                                .NBlock = 1
                                .NSeq = 1
                                .NCommandTot = nCmdMax
                                .NCommand = nCmdSeq
                                .ParamData = glStereoCommand.Evento_ON.evCommand4.ParamData
                                .ParamData(8) = CInt(glStereoCommand.Evento_ON.evCommand4.Delay)
                                .ParamData(10) = CInt(glStereoCommand.Evento_ON.evCommand4.Potenza)
                                .RowData = glStereoCommand.Evento_ON.evCommand4.RowData
                                .Valid = True
                            End With
                            ' With delays 100, 200, 300 and 400 on four valid commands, TimeOutTot
                            ' comes back as 1000.
                            TimeOutTotTmp = TimeOutTotTmp + glStereoCommand.Evento_ON.evCommand4.Delay
                        End If
                        bRet = True
                    End With
                End If
            ' The power-off event uses NBlock 2, NSeq 1. Otherwise it follows the same per-command
            ' rules as power on, with up to three commands.
            Case "NOFF"
                ' A power-off event whose NumCommand is 0 queues nothing even if its three
                ' commands are marked valid. A caller's chain then continues from the same nCmd.
                nCmdMax = glStereoCommand.Evento_OFF.NumCommand
                If nCmdMax > 0 Then
                    With glStereoCommand.Evento_OFF
                        ' Only evCommand1 to evCommand3 are tested here, so at most three slots
                        ' are used. A caller that queues power on and then power off needs at most
                        ' seven slots after its starting index, four plus three.
                        If .evCommand1.Valid = True Then
                            nCmd = nCmd + 1
                            nCmdSeq = nCmdSeq + 1
                            With frmTest.myCMDSeqs(nCmd)
                                .Name = glStereoCommand.Evento_OFF.evCommand1.Comando
                                .Tipologia = glStereoCommand.Evento_OFF.evCommand1.Tipo
                                .Marca = glStereoCommand.Evento_OFF.evCommand1.Marca
                                .Modello = glStereoCommand.Evento_OFF.evCommand1.Modello

                                ' Block 2 marks every power-off entry; the same value is repeated
                                ' for each of its commands.
                                .NBlock = 2
                                .NSeq = 1
                                .NCommandTot = nCmdMax
                                .NCommand = nCmdSeq
                                .ParamData = glStereoCommand.Evento_OFF.evCommand1.ParamData
                                .ParamData(8) = CInt(glStereoCommand.Evento_OFF.evCommand1.Delay)
                                .ParamData(10) = CInt(glStereoCommand.Evento_OFF.evCommand1.Potenza)
                                .RowData = glStereoCommand.Evento_OFF.evCommand1.RowData
                                .Valid = True
                            End With
                            ' The power-off total is returned on its own. A caller that queued
                            ' power on first and wants one combined wait must add the two returned
                            ' values itself, for example 400 plus 150 for 550.
                            TimeOutTotTmp = TimeOutTotTmp + glStereoCommand.Evento_OFF.evCommand1.Delay
                        End If
                        ' Example: with evCommand1 invalid and evCommand2 and evCommand3 valid,
                        ' this command gets NCommand 1 and the next one gets 2. The event uses two
                        ' slots.
                        If .evCommand2.Valid = True Then
                            nCmd = nCmd + 1
                            nCmdSeq = nCmdSeq + 1
                            With frmTest.myCMDSeqs(nCmd)
                                .Name = glStereoCommand.Evento_OFF.evCommand2.Comando
                                .Tipologia = glStereoCommand.Evento_OFF.evCommand2.Tipo
                                .Marca = glStereoCommand.Evento_OFF.evCommand2.Marca
                                .Modello = glStereoCommand.Evento_OFF.evCommand2.Modello

                                .NBlock = 2
                                .NSeq = 1
                                .NCommandTot = nCmdMax
                                .NCommand = nCmdSeq
                                .ParamData = glStereoCommand.Evento_OFF.evCommand2.ParamData
                                .ParamData(8) = CInt(glStereoCommand.Evento_OFF.evCommand2.Delay)
                                .ParamData(10) = CInt(glStereoCommand.Evento_OFF.evCommand2.Potenza)
                                .RowData = glStereoCommand.Evento_OFF.evCommand2.RowData
                                .Valid = True
                            End With
                            ' Power off with delays 50 and 75 on its first two commands and the
                            ' third invalid gives two entries, TimeOutTot = 125 and nCmd two
                            ' higher than on entry.
                            TimeOutTotTmp = TimeOutTotTmp + glStereoCommand.Evento_OFF.evCommand2.Delay
                        End If
                        If .evCommand3.Valid = True Then
                            nCmd = nCmd + 1
                            nCmdSeq = nCmdSeq + 1
                            With frmTest.myCMDSeqs(nCmd)
                                .Name = glStereoCommand.Evento_OFF.evCommand3.Comando
                                .Tipologia = glStereoCommand.Evento_OFF.evCommand3.Tipo
                                .Marca = glStereoCommand.Evento_OFF.evCommand3.Marca
                                .Modello = glStereoCommand.Evento_OFF.evCommand3.Modello

                                .NBlock = 2
                                .NSeq = 1
                                .NCommandTot = nCmdMax
                                .NCommand = nCmdSeq
                                .ParamData = glStereoCommand.Evento_OFF.evCommand3.ParamData
                                .ParamData(8) = CInt(glStereoCommand.Evento_OFF.evCommand3.Delay)
                                .ParamData(10) = CInt(glStereoCommand.Evento_OFF.evCommand3.Potenza)
                                .RowData = glStereoCommand.Evento_OFF.evCommand3.RowData
                                .Valid = True
                            End With
                            TimeOutTotTmp = TimeOutTotTmp + glStereoCommand.Evento_OFF.evCommand3.Delay
                        End If
                        bRet = True
                    End With
                End If

            ' CommandEvent of source 1. Command events use NBlock 4, with NSeq set to the source
            ' number.
            Case "NCOMMAND1"
                ' Only Sorgente1's CommandEvent is read here. Its CycleEvent belongs to the
                ' NCYCLE1 branch, so queueing both events of source 1 takes two calls with two
                ' names.
                nCmdMax = glStereoCommand.Sorgente1.CommandEvent.NumCommand
                If nCmdMax > 0 Then
                    With glStereoCommand.Sorgente1.CommandEvent
                        If .evCommand1.Valid = True Then
                            nCmd = nCmd + 1
                            nCmdSeq = nCmdSeq + 1
                            With frmTest.myCMDSeqs(nCmd)
                                .Name = glStereoCommand.Sorgente1.CommandEvent.evCommand1.Comando
                                .Tipologia = glStereoCommand.Sorgente1.CommandEvent.evCommand1.Tipo
                                .Marca = glStereoCommand.Sorgente1.CommandEvent.evCommand1.Marca
                                .Modello = glStereoCommand.Sorgente1.CommandEvent.evCommand1.Modello

                                ' NSeq 1 here matches Sorgente1. Each source's command case must
                                ' keep NSeq equal to its own number, or entries from different
                                ' sources could not be told apart by block and sequence.
                                .NBlock = 4
                                .NSeq = 1
                                .NCommandTot = nCmdMax
                                .NCommand = nCmdSeq
                                .ParamData = glStereoCommand.Sorgente1.CommandEvent.evCommand1.ParamData
                                ' Delay and Potenza are read from this same source command.
                                ' ParamData(8) and ParamData(10) therefore describe this entry
                                ' alone, not a value for the whole event.
                                .ParamData(8) = CInt(glStereoCommand.Sorgente1.CommandEvent.evCommand1.Delay)
                                .ParamData(10) = CInt(glStereoCommand.Sorgente1.CommandEvent.evCommand1.Potenza)
                                .RowData = glStereoCommand.Sorgente1.CommandEvent.evCommand1.RowData
                                .Valid = True
                            End With
                            ' Trace: delays 20, 30 and 40 on three valid commands add up to 90.
                            ' That value is written to TimeOutTot when the Select ends.
                            TimeOutTotTmp = TimeOutTotTmp + glStereoCommand.Sorgente1.CommandEvent.evCommand1.Delay
                        End If
                        If .evCommand2.Valid = True Then
                            nCmd = nCmd + 1
                            nCmdSeq = nCmdSeq + 1
                            With frmTest.myCMDSeqs(nCmd)
                                .Name = glStereoCommand.Sorgente1.CommandEvent.evCommand2.Comando
                                .Tipologia = glStereoCommand.Sorgente1.CommandEvent.evCommand2.Tipo
                                .Marca = glStereoCommand.Sorgente1.CommandEvent.evCommand2.Marca
                                .Modello = glStereoCommand.Sorgente1.CommandEvent.evCommand2.Modello

                                .NBlock = 4
                                .NSeq = 1
                                .NCommandTot = nCmdMax
                                .NCommand = nCmdSeq
                                .ParamData = glStereoCommand.Sorgente1.CommandEvent.evCommand2.ParamData
                                .ParamData(8) = CInt(glStereoCommand.Sorgente1.CommandEvent.evCommand2.Delay)
                                .ParamData(10) = CInt(glStereoCommand.Sorgente1.CommandEvent.evCommand2.Potenza)
                                .RowData = glStereoCommand.Sorgente1.CommandEvent.evCommand2.RowData
                                .Valid = True
                            End With
                            TimeOutTotTmp = TimeOutTotTmp + glStereoCommand.Sorgente1.CommandEvent.evCommand2.Delay
                        End If
                        ' NCommand for this third command can be 1, 2 or 3, depending on how many
                        ' of the two commands before it were valid.
                        If .evCommand3.Valid = True Then
                            nCmd = nCmd + 1
                            nCmdSeq = nCmdSeq + 1
                            With frmTest.myCMDSeqs(nCmd)
                                .Name = glStereoCommand.Sorgente1.CommandEvent.evCommand3.Comando
                                .Tipologia = glStereoCommand.Sorgente1.CommandEvent.evCommand3.Tipo
                                .Marca = glStereoCommand.Sorgente1.CommandEvent.evCommand3.Marca
                                .Modello = glStereoCommand.Sorgente1.CommandEvent.evCommand3.Modello

                                .NBlock = 4
                                .NSeq = 1
                                .NCommandTot = nCmdMax
                                .NCommand = nCmdSeq
                                .ParamData = glStereoCommand.Sorgente1.CommandEvent.evCommand3.ParamData
                                .ParamData(8) = CInt(glStereoCommand.Sorgente1.CommandEvent.evCommand3.Delay)
                                .ParamData(10) = CInt(glStereoCommand.Sorgente1.CommandEvent.evCommand3.Potenza)
                                .RowData = glStereoCommand.Sorgente1.CommandEvent.evCommand3.RowData
                                .Valid = True
                            End With
                            TimeOutTotTmp = TimeOutTotTmp + glStereoCommand.Sorgente1.CommandEvent.evCommand3.Delay
                        End If
                        bRet = True
                    End With
                End If

            ' CommandEvent of source 2: NBlock 4, NSeq 2, up to three commands.
            Case "NCOMMAND2"
                ' Source 2 follows the same three-command layout as source 1. Only the event that
                ' is read and the NSeq written differ.
                nCmdMax = glStereoCommand.Sorgente2.CommandEvent.NumCommand
                If nCmdMax > 0 Then
                    With glStereoCommand.Sorgente2.CommandEvent
                        ' Chaining example: after NCOMMAND1 fills slots 1 to 3 and returns nCmd =
                        ' 3, a call for NCOMMAND2 starts writing at slot 4, and its first entry is
                        ' NCommand 1 again.
                        If .evCommand1.Valid = True Then
                            nCmd = nCmd + 1
                            nCmdSeq = nCmdSeq + 1
                            With frmTest.myCMDSeqs(nCmd)
                                .Name = glStereoCommand.Sorgente2.CommandEvent.evCommand1.Comando
                                .Tipologia = glStereoCommand.Sorgente2.CommandEvent.evCommand1.Tipo
                                .Marca = glStereoCommand.Sorgente2.CommandEvent.evCommand1.Marca
                                .Modello = glStereoCommand.Sorgente2.CommandEvent.evCommand1.Modello

                                ' Block 4 with sequence 2 identifies source 2's command event.
                                .NBlock = 4
                                .NSeq = 2
                                .NCommandTot = nCmdMax
                                .NCommand = nCmdSeq
                                .ParamData = glStereoCommand.Sorgente2.CommandEvent.evCommand1.ParamData
                                .ParamData(8) = CInt(glStereoCommand.Sorgente2.CommandEvent.evCommand1.Delay)
                                .ParamData(10) = CInt(glStereoCommand.Sorgente2.CommandEvent.evCommand1.Potenza)
                                .RowData = glStereoCommand.Sorgente2.CommandEvent.evCommand1.RowData
                                .Valid = True
                            End With
                            ' Source 2's command-event delays are summed apart from any other
                            ' event's. A call for this name returns only their total.
                            TimeOutTotTmp = TimeOutTotTmp + glStereoCommand.Sorgente2.CommandEvent.evCommand1.Delay
                        End If
                        If .evCommand2.Valid = True Then
                            nCmd = nCmd + 1
                            nCmdSeq = nCmdSeq + 1
                            With frmTest.myCMDSeqs(nCmd)
                                .Name = glStereoCommand.Sorgente2.CommandEvent.evCommand2.Comando
                                .Tipologia = glStereoCommand.Sorgente2.CommandEvent.evCommand2.Tipo
                                .Marca = glStereoCommand.Sorgente2.CommandEvent.evCommand2.Marca
                                .Modello = glStereoCommand.Sorgente2.CommandEvent.evCommand2.Modello

                                .NBlock = 4
                                .NSeq = 2
                                .NCommandTot = nCmdMax
                                .NCommand = nCmdSeq
                                .ParamData = glStereoCommand.Sorgente2.CommandEvent.evCommand2.ParamData
                                .ParamData(8) = CInt(glStereoCommand.Sorgente2.CommandEvent.evCommand2.Delay)
                                .ParamData(10) = CInt(glStereoCommand.Sorgente2.CommandEvent.evCommand2.Potenza)
                                .RowData = glStereoCommand.Sorgente2.CommandEvent.evCommand2.RowData
                                .Valid = True
                            End With
                            TimeOutTotTmp = TimeOutTotTmp + glStereoCommand.Sorgente2.CommandEvent.evCommand2.Delay
                        End If
                        ' NCommandTot is not checked against the flags. If all three of source 2's
                        ' commands are valid but NumCommand is 2, three entries are still written,
                        ' each with NCommandTot 2, so the last one has NCommand 3.
                        If .evCommand3.Valid = True Then
                            nCmd = nCmd + 1
                            nCmdSeq = nCmdSeq + 1
                            With frmTest.myCMDSeqs(nCmd)
                                .Name = glStereoCommand.Sorgente2.CommandEvent.evCommand3.Comando
                                .Tipologia = glStereoCommand.Sorgente2.CommandEvent.evCommand3.Tipo
                                .Marca = glStereoCommand.Sorgente2.CommandEvent.evCommand3.Marca
                                .Modello = glStereoCommand.Sorgente2.CommandEvent.evCommand3.Modello

                                .NBlock = 4
                                .NSeq = 2
                                .NCommandTot = nCmdMax
                                .NCommand = nCmdSeq
                                .ParamData = glStereoCommand.Sorgente2.CommandEvent.evCommand3.ParamData
                                .ParamData(8) = CInt(glStereoCommand.Sorgente2.CommandEvent.evCommand3.Delay)
                                .ParamData(10) = CInt(glStereoCommand.Sorgente2.CommandEvent.evCommand3.Potenza)
                                .RowData = glStereoCommand.Sorgente2.CommandEvent.evCommand3.RowData
                                .Valid = True
                            End With
                            TimeOutTotTmp = TimeOutTotTmp + glStereoCommand.Sorgente2.CommandEvent.evCommand3.Delay
                        End If
                        bRet = True
                    End With
                End If
            ' CommandEvent of source 3: NBlock 4, NSeq 3, up to three commands.
            Case "NCOMMAND3"
                ' A name such as "ncommand3" also reaches this branch, because of the upper-casing
                ' before the Select.
                nCmdMax = glStereoCommand.Sorgente3.CommandEvent.NumCommand
                If nCmdMax > 0 Then
                    With glStereoCommand.Sorgente3.CommandEvent
                        If .evCommand1.Valid = True Then
                            nCmd = nCmd + 1
                            nCmdSeq = nCmdSeq + 1
                            With frmTest.myCMDSeqs(nCmd)
                                .Name = glStereoCommand.Sorgente3.CommandEvent.evCommand1.Comando
                                .Tipologia = glStereoCommand.Sorgente3.CommandEvent.evCommand1.Tipo
                                .Marca = glStereoCommand.Sorgente3.CommandEvent.evCommand1.Marca
                                .Modello = glStereoCommand.Sorgente3.CommandEvent.evCommand1.Modello

                                ' Block 4 with sequence 3 identifies source 3's command event.
                                .NBlock = 4
                                .NSeq = 3
                                .NCommandTot = nCmdMax
                                .NCommand = nCmdSeq
                                .ParamData = glStereoCommand.Sorgente3.CommandEvent.evCommand1.ParamData
                                .ParamData(8) = CInt(glStereoCommand.Sorgente3.CommandEvent.evCommand1.Delay)
                                .ParamData(10) = CInt(glStereoCommand.Sorgente3.CommandEvent.evCommand1.Potenza)
                                .RowData = glStereoCommand.Sorgente3.CommandEvent.evCommand1.RowData
                                .Valid = True
                            End With
                            ' The running total and nCmdSeq both begin at zero on this call.
                            ' Nothing from an earlier call, except the position passed in through
                            ' nCmd, affects this branch.
                            TimeOutTotTmp = TimeOutTotTmp + glStereoCommand.Sorgente3.CommandEvent.evCommand1.Delay
                        End If
                        If .evCommand2.Valid = True Then
                            nCmd = nCmd + 1
                            nCmdSeq = nCmdSeq + 1
                            With frmTest.myCMDSeqs(nCmd)
                                .Name = glStereoCommand.Sorgente3.CommandEvent.evCommand2.Comando
                                .Tipologia = glStereoCommand.Sorgente3.CommandEvent.evCommand2.Tipo
                                .Marca = glStereoCommand.Sorgente3.CommandEvent.evCommand2.Marca
                                .Modello = glStereoCommand.Sorgente3.CommandEvent.evCommand2.Modello

                                .NBlock = 4
                                .NSeq = 3
                                .NCommandTot = nCmdMax
                                .NCommand = nCmdSeq
                                .ParamData = glStereoCommand.Sorgente3.CommandEvent.evCommand2.ParamData
                                .ParamData(8) = CInt(glStereoCommand.Sorgente3.CommandEvent.evCommand2.Delay)
                                .ParamData(10) = CInt(glStereoCommand.Sorgente3.CommandEvent.evCommand2.Potenza)
                                .RowData = glStereoCommand.Sorgente3.CommandEvent.evCommand2.RowData
                                .Valid = True
                            End With
                            TimeOutTotTmp = TimeOutTotTmp + glStereoCommand.Sorgente3.CommandEvent.evCommand2.Delay
                        End If
                        If .evCommand3.Valid = True Then
                            nCmd = nCmd + 1
                            nCmdSeq = nCmdSeq + 1
                            With frmTest.myCMDSeqs(nCmd)
                                .Name = glStereoCommand.Sorgente3.CommandEvent.evCommand3.Comando
                                .Tipologia = glStereoCommand.Sorgente3.CommandEvent.evCommand3.Tipo
                                .Marca = glStereoCommand.Sorgente3.CommandEvent.evCommand3.Marca
                                .Modello = glStereoCommand.Sorgente3.CommandEvent.evCommand3.Modello

                                .NBlock = 4
                                .NSeq = 3
                                .NCommandTot = nCmdMax
                                .NCommand = nCmdSeq
                                .ParamData = glStereoCommand.Sorgente3.CommandEvent.evCommand3.ParamData
                                .ParamData(8) = CInt(glStereoCommand.Sorgente3.CommandEvent.evCommand3.Delay)
                                .ParamData(10) = CInt(glStereoCommand.Sorgente3.CommandEvent.evCommand3.Potenza)
                                .RowData = glStereoCommand.Sorgente3.CommandEvent.evCommand3.RowData
                                .Valid = True
                            End With
                            ' Three valid source-3 commands with delays 10, 10 and 5 give
                            ' TimeOutTot = 25.
                            TimeOutTotTmp = TimeOutTotTmp + glStereoCommand.Sorgente3.CommandEvent.evCommand3.Delay
                        End If
                        bRet = True
                    End With
                End If
            ' CommandEvent of source 4: NBlock 4, NSeq 4, up to three commands.
            Case "NCOMMAND4"
                ' Sources numbered 1 to 4 have branches. A name that carries any other number
                ' falls through the Select and queues nothing.
                nCmdMax = glStereoCommand.Sorgente4.CommandEvent.NumCommand
                If nCmdMax > 0 Then
                    With glStereoCommand.Sorgente4.CommandEvent
                        If .evCommand1.Valid = True Then
                            nCmd = nCmd + 1
                            nCmdSeq = nCmdSeq + 1
                            With frmTest.myCMDSeqs(nCmd)
                                .Name = glStereoCommand.Sorgente4.CommandEvent.evCommand1.Comando
                                .Tipologia = glStereoCommand.Sorgente4.CommandEvent.evCommand1.Tipo
                                .Marca = glStereoCommand.Sorgente4.CommandEvent.evCommand1.Marca
                                .Modello = glStereoCommand.Sorgente4.CommandEvent.evCommand1.Modello

                                ' Block 4 with sequence 4 identifies source 4's command event.
                                .NBlock = 4
                                .NSeq = 4
                                .NCommandTot = nCmdMax
                                .NCommand = nCmdSeq
                                .ParamData = glStereoCommand.Sorgente4.CommandEvent.evCommand1.ParamData
                                .ParamData(8) = CInt(glStereoCommand.Sorgente4.CommandEvent.evCommand1.Delay)
                                .ParamData(10) = CInt(glStereoCommand.Sorgente4.CommandEvent.evCommand1.Potenza)
                                .RowData = glStereoCommand.Sorgente4.CommandEvent.evCommand1.RowData
                                .Valid = True
                            End With
                            ' With nCmd = 0 on entry, this first command of source 4 lands in slot
                            ' 1. Slot 0 is not written by a chain that starts from zero.
                            TimeOutTotTmp = TimeOutTotTmp + glStereoCommand.Sorgente4.CommandEvent.evCommand1.Delay
                        End If
                        If .evCommand2.Valid = True Then
                            nCmd = nCmd + 1
                            nCmdSeq = nCmdSeq + 1
                            With frmTest.myCMDSeqs(nCmd)
                                .Name = glStereoCommand.Sorgente4.CommandEvent.evCommand2.Comando
                                .Tipologia = glStereoCommand.Sorgente4.CommandEvent.evCommand2.Tipo
                                .Marca = glStereoCommand.Sorgente4.CommandEvent.evCommand2.Marca
                                .Modello = glStereoCommand.Sorgente4.CommandEvent.evCommand2.Modello

                                .NBlock = 4
                                .NSeq = 4
                                .NCommandTot = nCmdMax
                                .NCommand = nCmdSeq
                                .ParamData = glStereoCommand.Sorgente4.CommandEvent.evCommand2.ParamData
                                .ParamData(8) = CInt(glStereoCommand.Sorgente4.CommandEvent.evCommand2.Delay)
                                .ParamData(10) = CInt(glStereoCommand.Sorgente4.CommandEvent.evCommand2.Potenza)
                                .RowData = glStereoCommand.Sorgente4.CommandEvent.evCommand2.RowData
                                .Valid = True
                            End With
                            TimeOutTotTmp = TimeOutTotTmp + glStereoCommand.Sorgente4.CommandEvent.evCommand2.Delay
                        End If
                        ' Each of the three flags is read only once per call, so changing a Valid
                        ' flag between calls changes what the next call queues.
                        If .evCommand3.Valid = True Then
                            nCmd = nCmd + 1
                            nCmdSeq = nCmdSeq + 1
                            With frmTest.myCMDSeqs(nCmd)
                                .Name = glStereoCommand.Sorgente4.CommandEvent.evCommand3.Comando
                                .Tipologia = glStereoCommand.Sorgente4.CommandEvent.evCommand3.Tipo
                                .Marca = glStereoCommand.Sorgente4.CommandEvent.evCommand3.Marca
                                .Modello = glStereoCommand.Sorgente4.CommandEvent.evCommand3.Modello

                                .NBlock = 4
                                .NSeq = 4
                                .NCommandTot = nCmdMax
                                .NCommand = nCmdSeq
                                .ParamData = glStereoCommand.Sorgente4.CommandEvent.evCommand3.ParamData
                                .ParamData(8) = CInt(glStereoCommand.Sorgente4.CommandEvent.evCommand3.Delay)
                                .ParamData(10) = CInt(glStereoCommand.Sorgente4.CommandEvent.evCommand3.Potenza)
                                .RowData = glStereoCommand.Sorgente4.CommandEvent.evCommand3.RowData
                                .Valid = True
                            End With
                            TimeOutTotTmp = TimeOutTotTmp + glStereoCommand.Sorgente4.CommandEvent.evCommand3.Delay
                        End If
                        bRet = True
                    End With
                End If

            ' CycleEvent of source 1. Cycle events use NBlock 3, with NSeq set to the source
            ' number, up to three commands.
            Case "NCYCLE1"
                ' CycleEvent is read separately from CommandEvent on the same source, with its own
                ' NumCommand. A source can have an empty command event and a cycle event with
                ' commands, or the other way round.
                nCmdMax = glStereoCommand.Sorgente1.CycleEvent.NumCommand
                If nCmdMax > 0 Then
                    With glStereoCommand.Sorgente1.CycleEvent
                        If .evCommand1.Valid = True Then
                            nCmd = nCmd + 1
                            nCmdSeq = nCmdSeq + 1
                            With frmTest.myCMDSeqs(nCmd)
                                .Name = glStereoCommand.Sorgente1.CycleEvent.evCommand1.Comando
                                .Tipologia = glStereoCommand.Sorgente1.CycleEvent.evCommand1.Tipo
                                .Marca = glStereoCommand.Sorgente1.CycleEvent.evCommand1.Marca
                                .Modello = glStereoCommand.Sorgente1.CycleEvent.evCommand1.Modello

                                ' Block 3, not 4, marks cycle entries. The two must stay distinct,
                                ' since NSeq alone is the same for a source's command and cycle
                                ' events.
                                .NBlock = 3
                                .NSeq = 1
                                .NCommandTot = nCmdMax
                                .NCommand = nCmdSeq
                                .ParamData = glStereoCommand.Sorgente1.CycleEvent.evCommand1.ParamData
                                .ParamData(8) = CInt(glStereoCommand.Sorgente1.CycleEvent.evCommand1.Delay)
                                .ParamData(10) = CInt(glStereoCommand.Sorgente1.CycleEvent.evCommand1.Potenza)
                                .RowData = glStereoCommand.Sorgente1.CycleEvent.evCommand1.RowData
                                .Valid = True
                            End With
                            ' Cycle-event delays are summed the same way as command-event delays.
                            ' Block 3 changes only the tag on the entries, not how the timeout is
                            ' worked out.
                            TimeOutTotTmp = TimeOutTotTmp + glStereoCommand.Sorgente1.CycleEvent.evCommand1.Delay
                        End If
                        If .evCommand2.Valid = True Then
                            nCmd = nCmd + 1
                            nCmdSeq = nCmdSeq + 1
                            With frmTest.myCMDSeqs(nCmd)
                                .Name = glStereoCommand.Sorgente1.CycleEvent.evCommand2.Comando
                                .Tipologia = glStereoCommand.Sorgente1.CycleEvent.evCommand2.Tipo
                                .Marca = glStereoCommand.Sorgente1.CycleEvent.evCommand2.Marca
                                .Modello = glStereoCommand.Sorgente1.CycleEvent.evCommand2.Modello

                                .NBlock = 3
                                .NSeq = 1
                                .NCommandTot = nCmdMax
                                .NCommand = nCmdSeq
                                .ParamData = glStereoCommand.Sorgente1.CycleEvent.evCommand2.ParamData
                                .ParamData(8) = CInt(glStereoCommand.Sorgente1.CycleEvent.evCommand2.Delay)
                                .ParamData(10) = CInt(glStereoCommand.Sorgente1.CycleEvent.evCommand2.Potenza)
                                .RowData = glStereoCommand.Sorgente1.CycleEvent.evCommand2.RowData
                                .Valid = True
                            End With
                            ' With only evCommand2 valid in source 1's cycle event, a single entry
                            ' is written with NCommand 1, and TimeOutTot equals that command's
                            ' delay.
                            TimeOutTotTmp = TimeOutTotTmp + glStereoCommand.Sorgente1.CycleEvent.evCommand2.Delay
                        End If
                        If .evCommand3.Valid = True Then
                            nCmd = nCmd + 1
                            nCmdSeq = nCmdSeq + 1
                            With frmTest.myCMDSeqs(nCmd)
                                .Name = glStereoCommand.Sorgente1.CycleEvent.evCommand3.Comando
                                .Tipologia = glStereoCommand.Sorgente1.CycleEvent.evCommand3.Tipo
                                .Marca = glStereoCommand.Sorgente1.CycleEvent.evCommand3.Marca
                                .Modello = glStereoCommand.Sorgente1.CycleEvent.evCommand3.Modello

                                .NBlock = 3
                                .NSeq = 1
                                .NCommandTot = nCmdMax
                                .NCommand = nCmdSeq
                                .ParamData = glStereoCommand.Sorgente1.CycleEvent.evCommand3.ParamData
                                .ParamData(8) = CInt(glStereoCommand.Sorgente1.CycleEvent.evCommand3.Delay)
                                .ParamData(10) = CInt(glStereoCommand.Sorgente1.CycleEvent.evCommand3.Potenza)
                                .RowData = glStereoCommand.Sorgente1.CycleEvent.evCommand3.RowData
                                .Valid = True
                            End With
                            TimeOutTotTmp = TimeOutTotTmp + glStereoCommand.Sorgente1.CycleEvent.evCommand3.Delay
                        End If
                        bRet = True
                    End With
                End If

            ' CycleEvent of source 2: NBlock 3, NSeq 2, up to three commands.
            Case "NCYCLE2"
                ' Source 2's cycle event: with two valid commands and nCmd = 7 on entry, slots 8
                ' and 9 are written and nCmd returns as 9.
                nCmdMax = glStereoCommand.Sorgente2.CycleEvent.NumCommand
                If nCmdMax > 0 Then
                    With glStereoCommand.Sorgente2.CycleEvent
                        If .evCommand1.Valid = True Then
                            nCmd = nCmd + 1
                            nCmdSeq = nCmdSeq + 1
                            With frmTest.myCMDSeqs(nCmd)
                                .Name = glStereoCommand.Sorgente2.CycleEvent.evCommand1.Comando
                                .Tipologia = glStereoCommand.Sorgente2.CycleEvent.evCommand1.Tipo
                                .Marca = glStereoCommand.Sorgente2.CycleEvent.evCommand1.Marca
                                .Modello = glStereoCommand.Sorgente2.CycleEvent.evCommand1.Modello

                                ' Block 3 with sequence 2 identifies source 2's cycle event.
                                .NBlock = 3
                                .NSeq = 2
                                .NCommandTot = nCmdMax
                                .NCommand = nCmdSeq
                                .ParamData = glStereoCommand.Sorgente2.CycleEvent.evCommand1.ParamData
                                .ParamData(8) = CInt(glStereoCommand.Sorgente2.CycleEvent.evCommand1.Delay)
                                .ParamData(10) = CInt(glStereoCommand.Sorgente2.CycleEvent.evCommand1.Potenza)
                                .RowData = glStereoCommand.Sorgente2.CycleEvent.evCommand1.RowData
                                .Valid = True
                            End With
                            TimeOutTotTmp = TimeOutTotTmp + glStereoCommand.Sorgente2.CycleEvent.evCommand1.Delay
                        End If
                        If .evCommand2.Valid = True Then
                            nCmd = nCmd + 1
                            nCmdSeq = nCmdSeq + 1
                            With frmTest.myCMDSeqs(nCmd)
                                .Name = glStereoCommand.Sorgente2.CycleEvent.evCommand2.Comando
                                .Tipologia = glStereoCommand.Sorgente2.CycleEvent.evCommand2.Tipo
                                .Marca = glStereoCommand.Sorgente2.CycleEvent.evCommand2.Marca
                                .Modello = glStereoCommand.Sorgente2.CycleEvent.evCommand2.Modello

                                .NBlock = 3
                                .NSeq = 2
                                .NCommandTot = nCmdMax
                                .NCommand = nCmdSeq
                                .ParamData = glStereoCommand.Sorgente2.CycleEvent.evCommand2.ParamData
                                .ParamData(8) = CInt(glStereoCommand.Sorgente2.CycleEvent.evCommand2.Delay)
                                .ParamData(10) = CInt(glStereoCommand.Sorgente2.CycleEvent.evCommand2.Potenza)
                                .RowData = glStereoCommand.Sorgente2.CycleEvent.evCommand2.RowData
                                .Valid = True
                            End With
                            TimeOutTotTmp = TimeOutTotTmp + glStereoCommand.Sorgente2.CycleEvent.evCommand2.Delay
                        End If
                        ' This third test runs regardless of the first two results. With flags
                        ' False, False, True, only one slot is used, as NCommand 1.
                        If .evCommand3.Valid = True Then
                            nCmd = nCmd + 1
                            nCmdSeq = nCmdSeq + 1
                            With frmTest.myCMDSeqs(nCmd)
                                .Name = glStereoCommand.Sorgente2.CycleEvent.evCommand3.Comando
                                .Tipologia = glStereoCommand.Sorgente2.CycleEvent.evCommand3.Tipo
                                .Marca = glStereoCommand.Sorgente2.CycleEvent.evCommand3.Marca
                                .Modello = glStereoCommand.Sorgente2.CycleEvent.evCommand3.Modello

                                .NBlock = 3
                                .NSeq = 2
                                .NCommandTot = nCmdMax
                                .NCommand = nCmdSeq
                                .ParamData = glStereoCommand.Sorgente2.CycleEvent.evCommand3.ParamData
                                .ParamData(8) = CInt(glStereoCommand.Sorgente2.CycleEvent.evCommand3.Delay)
                                .ParamData(10) = CInt(glStereoCommand.Sorgente2.CycleEvent.evCommand3.Potenza)
                                .RowData = glStereoCommand.Sorgente2.CycleEvent.evCommand3.RowData
                                .Valid = True
                            End With
                            TimeOutTotTmp = TimeOutTotTmp + glStereoCommand.Sorgente2.CycleEvent.evCommand3.Delay
                        End If
                        bRet = True
                    End With
                End If
            ' CycleEvent of source 3: NBlock 3, NSeq 3, up to three commands.
            Case "NCYCLE3"
                nCmdMax = glStereoCommand.Sorgente3.CycleEvent.NumCommand
                If nCmdMax > 0 Then
                    With glStereoCommand.Sorgente3.CycleEvent
                        If .evCommand1.Valid = True Then
                            nCmd = nCmd + 1
                            nCmdSeq = nCmdSeq + 1
                            With frmTest.myCMDSeqs(nCmd)
                                .Name = glStereoCommand.Sorgente3.CycleEvent.evCommand1.Comando
                                .Tipologia = glStereoCommand.Sorgente3.CycleEvent.evCommand1.Tipo
                                .Marca = glStereoCommand.Sorgente3.CycleEvent.evCommand1.Marca
                                .Modello = glStereoCommand.Sorgente3.CycleEvent.evCommand1.Modello

                                ' Block 3 with sequence 3 identifies source 3's cycle event.
                                .NBlock = 3
                                .NSeq = 3
                                .NCommandTot = nCmdMax
                                .NCommand = nCmdSeq
                                .ParamData = glStereoCommand.Sorgente3.CycleEvent.evCommand1.ParamData
                                .ParamData(8) = CInt(glStereoCommand.Sorgente3.CycleEvent.evCommand1.Delay)
                                .ParamData(10) = CInt(glStereoCommand.Sorgente3.CycleEvent.evCommand1.Potenza)
                                .RowData = glStereoCommand.Sorgente3.CycleEvent.evCommand1.RowData
                                .Valid = True
                            End With
                            ' Cycle entries for source 3 are summed into the same local total as
                            ' any other branch would use. Only one branch runs per call, so the
                            ' totals of different events never mix here.
                            TimeOutTotTmp = TimeOutTotTmp + glStereoCommand.Sorgente3.CycleEvent.evCommand1.Delay
                        End If
                        If .evCommand2.Valid = True Then
                            nCmd = nCmd + 1
                            nCmdSeq = nCmdSeq + 1
                            With frmTest.myCMDSeqs(nCmd)
                                .Name = glStereoCommand.Sorgente3.CycleEvent.evCommand2.Comando
                                .Tipologia = glStereoCommand.Sorgente3.CycleEvent.evCommand2.Tipo
                                .Marca = glStereoCommand.Sorgente3.CycleEvent.evCommand2.Marca
                                .Modello = glStereoCommand.Sorgente3.CycleEvent.evCommand2.Modello

                                .NBlock = 3
                                .NSeq = 3
                                .NCommandTot = nCmdMax
                                .NCommand = nCmdSeq
                                .ParamData = glStereoCommand.Sorgente3.CycleEvent.evCommand2.ParamData
                                .ParamData(8) = CInt(glStereoCommand.Sorgente3.CycleEvent.evCommand2.Delay)
                                .ParamData(10) = CInt(glStereoCommand.Sorgente3.CycleEvent.evCommand2.Potenza)
                                .RowData = glStereoCommand.Sorgente3.CycleEvent.evCommand2.RowData
                                .Valid = True
                            End With
                            TimeOutTotTmp = TimeOutTotTmp + glStereoCommand.Sorgente3.CycleEvent.evCommand2.Delay
                        End If
                        ' If this command is the only valid one and nCmd was 12 on entry, it lands
                        ' in slot 13 as NCommand 1.
                        If .evCommand3.Valid = True Then
                            nCmd = nCmd + 1
                            nCmdSeq = nCmdSeq + 1

                            With frmTest.myCMDSeqs(nCmd)
                                .Name = glStereoCommand.Sorgente3.CycleEvent.evCommand3.Comando
                                .Tipologia = glStereoCommand.Sorgente3.CycleEvent.evCommand3.Tipo
                                .Marca = glStereoCommand.Sorgente3.CycleEvent.evCommand3.Marca
                                .Modello = glStereoCommand.Sorgente3.CycleEvent.evCommand3.Modello

                                .NBlock = 3
                                .NSeq = 3
                                .NCommandTot = nCmdMax
                                .NCommand = nCmdSeq
                                .ParamData = glStereoCommand.Sorgente3.CycleEvent.evCommand3.ParamData
                                .ParamData(8) = CInt(glStereoCommand.Sorgente3.CycleEvent.evCommand3.Delay)
                                .ParamData(10) = CInt(glStereoCommand.Sorgente3.CycleEvent.evCommand3.Potenza)
                                .RowData = glStereoCommand.Sorgente3.CycleEvent.evCommand3.RowData
                                .Valid = True
                            End With
                            TimeOutTotTmp = TimeOutTotTmp + glStereoCommand.Sorgente3.CycleEvent.evCommand3.Delay
                        End If
                        bRet = True
                    End With
                End If
            ' CycleEvent of source 4: NBlock 3, NSeq 4, up to three commands.
            Case "NCYCLE4"
                ' This is the last branch. When no Case matches, control passes straight to the
                ' final assignment, which writes zero.
                nCmdMax = glStereoCommand.Sorgente4.CycleEvent.NumCommand
                If nCmdMax > 0 Then
                    With glStereoCommand.Sorgente4.CycleEvent
                        If .evCommand1.Valid = True Then
                            nCmd = nCmd + 1
                            nCmdSeq = nCmdSeq + 1
                            With frmTest.myCMDSeqs(nCmd)
                                .Name = glStereoCommand.Sorgente4.CycleEvent.evCommand1.Comando
                                .Tipologia = glStereoCommand.Sorgente4.CycleEvent.evCommand1.Tipo
                                .Marca = glStereoCommand.Sorgente4.CycleEvent.evCommand1.Marca
                                .Modello = glStereoCommand.Sorgente4.CycleEvent.evCommand1.Modello

                                ' Block 3 with sequence 4 identifies source 4's cycle event.
                                .NBlock = 3
                                .NSeq = 4
                                .NCommandTot = nCmdMax
                                .NCommand = nCmdSeq
                                .ParamData = glStereoCommand.Sorgente4.CycleEvent.evCommand1.ParamData
                                .ParamData(8) = CInt(glStereoCommand.Sorgente4.CycleEvent.evCommand1.Delay)
                                .ParamData(10) = CInt(glStereoCommand.Sorgente4.CycleEvent.evCommand1.Potenza)
                                .RowData = glStereoCommand.Sorgente4.CycleEvent.evCommand1.RowData
                                .Valid = True
                            End With
                            ' Delays of 0 are accepted. Such a command is queued as normal and
                            ' adds nothing to the total.
                            TimeOutTotTmp = TimeOutTotTmp + glStereoCommand.Sorgente4.CycleEvent.evCommand1.Delay
                        End If
                        If .evCommand2.Valid = True Then
                            nCmd = nCmd + 1
                            nCmdSeq = nCmdSeq + 1
                            With frmTest.myCMDSeqs(nCmd)
                                .Name = glStereoCommand.Sorgente4.CycleEvent.evCommand2.Comando
                                .Tipologia = glStereoCommand.Sorgente4.CycleEvent.evCommand2.Tipo
                                .Marca = glStereoCommand.Sorgente4.CycleEvent.evCommand2.Marca
                                .Modello = glStereoCommand.Sorgente4.CycleEvent.evCommand2.Modello

                                .NBlock = 3
                                .NSeq = 4
                                .NCommandTot = nCmdMax
                                .NCommand = nCmdSeq
                                .ParamData = glStereoCommand.Sorgente4.CycleEvent.evCommand2.ParamData
                                .ParamData(8) = CInt(glStereoCommand.Sorgente4.CycleEvent.evCommand2.Delay)
                                .ParamData(10) = CInt(glStereoCommand.Sorgente4.CycleEvent.evCommand2.Potenza)
                                .RowData = glStereoCommand.Sorgente4.CycleEvent.evCommand2.RowData
                                .Valid = True
                            End With
                            TimeOutTotTmp = TimeOutTotTmp + glStereoCommand.Sorgente4.CycleEvent.evCommand2.Delay
                        End If
                        ' Three valid commands with Delay 0 each still queue three entries but
                        ' return TimeOutTot = 0, the same total as an unmatched name. Only the
                        ' change in nCmd tells the two cases apart.
                        If .evCommand3.Valid = True Then
                            nCmd = nCmd + 1
                            nCmdSeq = nCmdSeq + 1
                            With frmTest.myCMDSeqs(nCmd)
                                .Name = glStereoCommand.Sorgente4.CycleEvent.evCommand3.Comando
                                .Tipologia = glStereoCommand.Sorgente4.CycleEvent.evCommand3.Tipo
                                .Marca = glStereoCommand.Sorgente4.CycleEvent.evCommand3.Marca
                                .Modello = glStereoCommand.Sorgente4.CycleEvent.evCommand3.Modello

                                .NBlock = 3
                                .NSeq = 4
                                .NCommandTot = nCmdMax
                                .NCommand = nCmdSeq
                                .ParamData = glStereoCommand.Sorgente4.CycleEvent.evCommand3.ParamData
                                .ParamData(8) = CInt(glStereoCommand.Sorgente4.CycleEvent.evCommand3.Delay)
                                .ParamData(10) = CInt(glStereoCommand.Sorgente4.CycleEvent.evCommand3.Potenza)
                                .RowData = glStereoCommand.Sorgente4.CycleEvent.evCommand3.RowData
                                .Valid = True
                            End With
                            ' After this last addition the branch ends, and the Select exits to
                            ' the single assignment of TimeOutTot shared by every path.
                            TimeOutTotTmp = TimeOutTotTmp + glStereoCommand.Sorgente4.CycleEvent.evCommand3.Delay
                        End If
                        bRet = True
                    End With
                End If

        End Select

        ' Written once at the end, so the caller's TimeOutTot is replaced even when no command was
        ' queued. In that case the result is zero.
        TimeOutTot = TimeOutTotTmp
    End Sub

End Class
