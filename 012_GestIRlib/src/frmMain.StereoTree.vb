' Keeps a tree of stereo events in step with the command slots held in glStereoCommand, and
' reconciles commands loaded from a file with the command table. GetSteroCommandNumber counts the
' valid slots of each event group into NumCommand and sets lcThereIsCommand. UpdateTreeStereo and
' MakeLabelNodeStereo then read those counts to label the nodes, so the counting must run before
' relabelling or the labels show old counts. Editing a source description in the grid writes it
' back into glStereoCommand and relabels the selected source node. ValidateDataFileOpenStereo
' checks 40 command slots against the database and lets the user either take the stored timing
' values or save the file's values as new rows.
Imports Janus.Windows.GridEX
Imports System.Net.Sockets
Imports System.Drawing.Drawing2D

Partial Public Class frmMain
    Inherits System.Windows.Forms.UserControl

	'-----------------------------------------------------------------------------------------------
	Private Function GetSteroCommandNumber() As Integer
		Dim Rit, lcIndex As Integer
		' esito starts False and becomes True as soon as any slot in any of the ten groups is
		' valid; nothing inside the method sets it back to False.
		Dim esito As Boolean

		'ON
		With glStereoCommand.Evento_ON
			' Each group is recounted from zero, so a slot that has become invalid since the last
			' call no longer adds to the total; a group can reach at most 4, one for each Valid
			' slot among evCommand1 to evCommand4.
			.NumCommand = 0
			If .evCommand1.Valid Then
				.NumCommand += 1
				esito = True
			End If
			If .evCommand2.Valid Then
				.NumCommand += 1
				esito = True
			End If
			If .evCommand3.Valid Then
				.NumCommand += 1
				esito = True
			End If
			If .evCommand4.Valid Then
				.NumCommand += 1
				esito = True
			End If
		End With

		'OFF
		With glStereoCommand.Evento_OFF
			.NumCommand = 0
			If .evCommand1.Valid Then
				.NumCommand += 1
				esito = True
			End If
			If .evCommand2.Valid Then
				.NumCommand += 1
				esito = True
			End If
			If .evCommand3.Valid Then
				.NumCommand += 1
				esito = True
			End If
			If .evCommand4.Valid Then
				.NumCommand += 1
				esito = True
			End If
		End With

		'Sorgente 1
		'COMMAND
		With glStereoCommand.Sorgente1.CommandEvent
			' Each source has two groups, CommandEvent and CycleEvent, counted separately; sources
			' 2 to 4 below repeat the same four-slot pattern.
			.NumCommand = 0
			If .evCommand1.Valid Then
				.NumCommand += 1
				esito = True
			End If
			If .evCommand2.Valid Then
				.NumCommand += 1
				esito = True
			End If
			If .evCommand3.Valid Then
				.NumCommand += 1
				esito = True
			End If
			If .evCommand4.Valid Then
				.NumCommand += 1
				esito = True
			End If
		End With
		'CYCLE
		With glStereoCommand.Sorgente1.CycleEvent
			.NumCommand = 0
			If .evCommand1.Valid Then
				.NumCommand += 1
				esito = True
			End If
			If .evCommand2.Valid Then
				.NumCommand += 1
				esito = True
			End If
			If .evCommand3.Valid Then
				.NumCommand += 1
				esito = True
			End If
			If .evCommand4.Valid Then
				.NumCommand += 1
				esito = True
			End If
		End With

		'Sorgente 2
		'COMMAND
		With glStereoCommand.Sorgente2.CommandEvent
			.NumCommand = 0
			If .evCommand1.Valid Then
				.NumCommand += 1
				esito = True
			End If
			If .evCommand2.Valid Then
				.NumCommand += 1
				esito = True
			End If
			If .evCommand3.Valid Then
				.NumCommand += 1
				esito = True
			End If
			If .evCommand4.Valid Then
				.NumCommand += 1
				esito = True
			End If
		End With
		'CYCLE
		With glStereoCommand.Sorgente2.CycleEvent
			.NumCommand = 0
			If .evCommand1.Valid Then
				.NumCommand += 1
				esito = True
			End If
			If .evCommand2.Valid Then
				.NumCommand += 1
				esito = True
			End If
			If .evCommand3.Valid Then
				.NumCommand += 1
				esito = True
			End If
			If .evCommand4.Valid Then
				.NumCommand += 1
				esito = True
			End If
		End With

		'Sorgente 3
		'COMMAND
		With glStereoCommand.Sorgente3.CommandEvent
			.NumCommand = 0
			If .evCommand1.Valid Then
				.NumCommand += 1
				esito = True
			End If
			If .evCommand2.Valid Then
				.NumCommand += 1
				esito = True
			End If
			If .evCommand3.Valid Then
				.NumCommand += 1
				esito = True
			End If
			If .evCommand4.Valid Then
				.NumCommand += 1
				esito = True
			End If
		End With
		'CYCLE
		With glStereoCommand.Sorgente3.CycleEvent
			.NumCommand = 0
			If .evCommand1.Valid Then
				.NumCommand += 1
				esito = True
			End If
			If .evCommand2.Valid Then
				.NumCommand += 1
				esito = True
			End If
			If .evCommand3.Valid Then
				.NumCommand += 1
				esito = True
			End If
			If .evCommand4.Valid Then
				.NumCommand += 1
				esito = True
			End If
		End With

		'Sorgente 4
		'COMMAND
		With glStereoCommand.Sorgente4.CommandEvent
			.NumCommand = 0
			If .evCommand1.Valid Then
				.NumCommand += 1
				esito = True
			End If
			If .evCommand2.Valid Then
				.NumCommand += 1
				esito = True
			End If
			If .evCommand3.Valid Then
				.NumCommand += 1
				esito = True
			End If
			If .evCommand4.Valid Then
				.NumCommand += 1
				esito = True
			End If
		End With
		'CYCLE
		With glStereoCommand.Sorgente4.CycleEvent
			.NumCommand = 0
			If .evCommand1.Valid Then
				.NumCommand += 1
				esito = True
			End If
			If .evCommand2.Valid Then
				.NumCommand += 1
				esito = True
			End If
			If .evCommand3.Valid Then
				.NumCommand += 1
				esito = True
			End If
			If .evCommand4.Valid Then
				.NumCommand += 1
				esito = True
			End If
		End With

		' lcThereIsCommand ends True if at least one of the 40 slots (10 groups of 4) is valid,
		' and False when none is.
		lcThereIsCommand = esito
		Return Rit
	End Function

	'----------------------------------------------------------------------------------------------
	Private Sub UpdateTreeStereo()
		Dim nodo1, nodo2 As TreeNode

		' Only root nodes and their direct children are relabelled; any deeper node keeps its
		' current text.
		For Each nodo1 In TWStereo.Nodes
			'ROOT
			MakeLabelNodeStereo(nodo1)
			If nodo1.Nodes.Count > 0 Then
				For Each nodo2 In nodo1.Nodes
					'CHILD
					MakeLabelNodeStereo(nodo2)
				Next
			End If
		Next
	End Sub

	'----------------------------------------------------------------------------------------------
	Private Sub MakeLabelNodeStereo(ByVal N As TreeNode)
		' Both fonts are built from TWStereo.Font on the first call and reused by every later
		' call, so a later change to the tree's font does not reach these node fonts.
		Static f As System.Drawing.Font
		Static fb As System.Drawing.Font

		If fb Is Nothing Then fb = New System.Drawing.Font(TWStereo.Font, FontStyle.Bold)
		If f Is Nothing Then f = New System.Drawing.Font(TWStereo.Font, FontStyle.Regular)

		' Nodes are matched on their upper-cased Name, so the case of the name does not matter,
		' and a node with any other name is left unchanged. The rule is the same for each group: a
		' zero count gives the plain resource label in the regular font, otherwise the label is
		' followed by the count in brackets in bold. For example, Evento_ON with 3 valid slots
		' shows the EVENT_ON text followed by " (3)".
		Select Case UCase(N.Name)
			Case "NON"
				If glStereoCommand.Evento_ON.NumCommand = 0 Then
					N.Text = My.Resources.EVENT_ON
					N.NodeFont = f
				Else
					N.Text = String.Format(My.Resources.EVENT_ON & " ({0})", glStereoCommand.Evento_ON.NumCommand)
					N.NodeFont = fb
				End If
			Case "NOFF"
				If glStereoCommand.Evento_OFF.NumCommand = 0 Then
					N.Text = My.Resources.EVENT_OFF
					N.NodeFont = f
				Else
					N.Text = String.Format(My.Resources.EVENT_OFF & " ({0})", glStereoCommand.Evento_OFF.NumCommand)
					N.NodeFont = fb
				End If
			' Command and cycle node names end in the source number 1 to 4, and each node reads
			' only its own source's group.
			Case "NCOMMAND1"
				If glStereoCommand.Sorgente1.CommandEvent.NumCommand = 0 Then
					N.Text = My.Resources.EVENT_COMMAND
					N.NodeFont = f
				Else
					N.Text = String.Format(My.Resources.EVENT_COMMAND & " ({0})", glStereoCommand.Sorgente1.CommandEvent.NumCommand)
					N.NodeFont = fb
				End If
			Case "NCYCLE1"
				If glStereoCommand.Sorgente1.CycleEvent.NumCommand = 0 Then
					N.Text = My.Resources.EVENT_CYCLE
					N.NodeFont = f
				Else
					N.Text = String.Format(My.Resources.EVENT_CYCLE & " ({0})", glStereoCommand.Sorgente1.CycleEvent.NumCommand)
					N.NodeFont = fb
				End If
			Case "NCOMMAND2"
				If glStereoCommand.Sorgente2.CommandEvent.NumCommand = 0 Then
					N.Text = My.Resources.EVENT_COMMAND
					N.NodeFont = f
				Else
					N.Text = String.Format(My.Resources.EVENT_COMMAND & " ({0})", glStereoCommand.Sorgente2.CommandEvent.NumCommand)
					N.NodeFont = fb
				End If
			Case "NCYCLE2"
				If glStereoCommand.Sorgente2.CycleEvent.NumCommand = 0 Then
					N.Text = My.Resources.EVENT_CYCLE
					N.NodeFont = f
				Else
					N.Text = String.Format(My.Resources.EVENT_CYCLE & " ({0})", glStereoCommand.Sorgente2.CycleEvent.NumCommand)
					N.NodeFont = fb
				End If
			Case "NCOMMAND3"
				If glStereoCommand.Sorgente3.CommandEvent.NumCommand = 0 Then
					N.Text = My.Resources.EVENT_COMMAND
					N.NodeFont = f
				Else
					N.Text = String.Format(My.Resources.EVENT_COMMAND & " ({0})", glStereoCommand.Sorgente3.CommandEvent.NumCommand)
					N.NodeFont = fb
				End If
			Case "NCYCLE3"
				If glStereoCommand.Sorgente3.CycleEvent.NumCommand = 0 Then
					N.Text = My.Resources.EVENT_CYCLE
					N.NodeFont = f
				Else
					N.Text = String.Format(My.Resources.EVENT_CYCLE & " ({0})", glStereoCommand.Sorgente3.CycleEvent.NumCommand)
					N.NodeFont = fb
				End If
			Case "NCOMMAND4"
				If glStereoCommand.Sorgente4.CommandEvent.NumCommand = 0 Then
					N.Text = My.Resources.EVENT_COMMAND
					N.NodeFont = f
				Else
					N.Text = String.Format(My.Resources.EVENT_COMMAND & " ({0})", glStereoCommand.Sorgente4.CommandEvent.NumCommand)
					N.NodeFont = fb
				End If
			Case "NCYCLE4"
				If glStereoCommand.Sorgente4.CycleEvent.NumCommand = 0 Then
					N.Text = My.Resources.EVENT_CYCLE
					N.NodeFont = f
				Else
					N.Text = String.Format(My.Resources.EVENT_CYCLE & " ({0})", glStereoCommand.Sorgente4.CycleEvent.NumCommand)
					N.NodeFont = fb
				End If

			' The source header is bold as soon as either of its counts is nonzero, and the
			' Descrizione text appears only then. The format places the cycle count before the
			' command count: with 2 valid command slots and 1 valid cycle slot the node reads
			' "Descrizione (1,2)".
			Case "NSOURCE1"
				If glStereoCommand.Sorgente1.CommandEvent.NumCommand = 0 And glStereoCommand.Sorgente1.CycleEvent.NumCommand = 0 Then
					N.Text = My.Resources.SOURCE1
                    N.NodeFont = f
				Else
                    N.Text = String.Format("{0} ({2},{1})", glStereoCommand.Sorgente1.Descrizione, glStereoCommand.Sorgente1.CommandEvent.NumCommand, glStereoCommand.Sorgente1.CycleEvent.NumCommand)
                    N.NodeFont = fb
				End If
			Case "NSOURCE2"
				If glStereoCommand.Sorgente2.CommandEvent.NumCommand = 0 And glStereoCommand.Sorgente2.CycleEvent.NumCommand = 0 Then
					N.Text = My.Resources.SOURCE2
                    N.NodeFont = f
				Else
                    N.Text = String.Format("{0} ({2},{1})", glStereoCommand.Sorgente2.Descrizione, glStereoCommand.Sorgente2.CommandEvent.NumCommand, glStereoCommand.Sorgente2.CycleEvent.NumCommand)
                    N.NodeFont = fb
				End If
			Case "NSOURCE3"
				If glStereoCommand.Sorgente3.CommandEvent.NumCommand = 0 And glStereoCommand.Sorgente3.CycleEvent.NumCommand = 0 Then
					N.Text = My.Resources.SOURCE3
                    N.NodeFont = f
				Else
                    N.Text = String.Format("{0} ({2},{1})", glStereoCommand.Sorgente3.Descrizione, glStereoCommand.Sorgente3.CommandEvent.NumCommand, glStereoCommand.Sorgente3.CycleEvent.NumCommand)
                    N.NodeFont = fb
				End If
			Case "NSOURCE4"
				If glStereoCommand.Sorgente4.CommandEvent.NumCommand = 0 And glStereoCommand.Sorgente4.CycleEvent.NumCommand = 0 Then
					N.Text = My.Resources.SOURCE4
                    N.NodeFont = f
				Else
                    N.Text = String.Format("{0} ({2},{1})", glStereoCommand.Sorgente4.Descrizione, glStereoCommand.Sorgente4.CommandEvent.NumCommand, glStereoCommand.Sorgente4.CycleEvent.NumCommand)
                    N.NodeFont = fb
				End If
		End Select
	End Sub
	'----------------------------------------------------------------------------------------------
	'----------------------------------------------------------------------------------------------
	Private Sub grdStereoDescri_CellUpdated(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles grdStereoDescri.CellUpdated
		' Any error in this handler, such as a missing cell or a value that cannot be assigned to
		' Descrizione, is skipped instead of being raised to the grid.
		On Error Resume Next

		' Only the four source header nodes respond. The edited value is stored on the source that
		' matches the selected node, and that node is relabelled at once, so a source with
		' commands shows its new description straight away.
		Select Case UCase(TWStereo.SelectedNode.Name)
			Case "NSOURCE1"
                glStereoCommand.Sorgente1.Descrizione = grdStereoDescri.CurrentRow.Cells("descri").Value
				MakeLabelNodeStereo(TWStereo.SelectedNode)
			Case "NSOURCE2"
                glStereoCommand.Sorgente2.Descrizione = grdStereoDescri.CurrentRow.Cells("descri").Value
				MakeLabelNodeStereo(TWStereo.SelectedNode)
			Case "NSOURCE3"
                glStereoCommand.Sorgente3.Descrizione = grdStereoDescri.CurrentRow.Cells("descri").Value
				MakeLabelNodeStereo(TWStereo.SelectedNode)
			Case "NSOURCE4"
                glStereoCommand.Sorgente4.Descrizione = grdStereoDescri.CurrentRow.Cells("descri").Value
				MakeLabelNodeStereo(TWStereo.SelectedNode)
		End Select

	End Sub
	'----------------------------------------------------------------------------------------------
	'----------------------------------------------------------------------------------------------
	Private Sub ValidateDataFileOpenStereo()
		Dim Ris As Integer
		Dim newGuid, idRemoteCommand As Guid
		Dim cC As cCommandStereo = Nothing
		Dim cont As Long = 0
		Dim Duty, Freq As Integer
		Dim RichiestaSalvataggioNecessario As Boolean
		Dim boPresente As Object
		' Tt is the number of command slots read through getCommandStereo, with indexes 1 to Tt.
		' The exit test comes after the increment, so slot 40 is the last one processed and the
		' loop stops when cont becomes 41.
		Dim Tt As Integer = 40

		cont = 1
		Do
			cC = getCommandStereo(cont)
			' Selected is cleared on every slot first, valid or not, so both later passes act only
			' on slots marked during this scan.
			cC.Selected = False
			If cC.Valid Then
				newGuid = cC.CLSID
				'..............................................
				'Cerca comando in archivio
				'..............................................
				boPresente = Nothing
				' boPresente is an Object so that Nothing can signal a CLSID that is not in the
				' table; such a slot is flagged for import.
				boPresente = AnA_COMMANDTableAdapter.GetID_REMOTE_COMMANDFromID_COMMAND(newGuid)
				If boPresente Is Nothing Then
					cC.ToImport = True
					cC.Selected = False
				Else
					Duty = AnA_COMMANDTableAdapter.GetDuty(newGuid)
					Freq = AnA_COMMANDTableAdapter.GetFreq(newGuid)
					' The stored Duty and Freq are compared with the file's values, and a
					' difference in either marks the slot. For example, stored Duty 50 and Freq 38
					' against file Duty 33 and Freq 38 marks it. A full match clears ToImport. In
					' both cases the slot takes the table's ID_REMOTE_COMMAND.
					If Duty <> cC.Duty Or Freq <> cC.Freq Then
						'è diverso
						cC.Selected = True
						RichiestaSalvataggioNecessario = True
					Else
						cC.ToImport = False
					End If
					cC.ID_REMOTE_COMMAND = boPresente
				End If
			End If

			cont += 1
		Loop Until cont > Tt

		' One prompt covers all marked slots; with a YesNo box only Yes or No can come back.
		If RichiestaSalvataggioNecessario Then
			'Chiedi se si vuole aggiornare il comando nel DB
			Ris = MsgBox(My.Resources.QUERYTOOPENFILESTEREO, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.WARNING)
			Select Case Ris
				Case MsgBoxResult.Yes
					'Allinea i dati del comando a quelli del DB
					cont = 1
					Do
						cC = getCommandStereo(cont)
						If cC.Selected Then
							'prende i valori esistenti nel database
							newGuid = cC.CLSID
							Duty = AnA_COMMANDTableAdapter.GetDuty(newGuid)
							Freq = AnA_COMMANDTableAdapter.GetFreq(newGuid)
							cC.Duty = Duty
							cC.Freq = Freq
							cC.Selected = False
						End If

						cont += 1
					Loop Until cont > Tt
				Case MsgBoxResult.No
					'Salva come nuovo comando nel DB
					cont = 1
					Do
						cC = getCommandStereo(cont)
						If cC.Selected Then
							'aggiungi il comando al database
							newGuid = System.Guid.NewGuid()
							' The lookup must use the old CLSID, so it has to run before the slot
							' is pointed at the new GUID two lines below; later lookups by CLSID
							' then find the new row.
							idRemoteCommand = AnA_COMMANDTableAdapter.GetID_REMOTE_COMMANDFromID_COMMAND(cC.CLSID)
							' The argument order passes Freq before Duty.
							AnA_COMMANDTableAdapter.Insert(newGuid, cC.Comando, idRemoteCommand, cC.ParamData, cC.RowData, cC.Freq, cC.Duty, False)
							cC.CLSID = newGuid
							cC.ID_REMOTE_COMMAND = idRemoteCommand
						End If

						cont += 1
					Loop Until cont > Tt
			End Select
		End If

	End Sub
	'----------------------------------------------------------------------------------------------

End Class
