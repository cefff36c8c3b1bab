' Handles the delete, insert, reacquire and double-click commands for the brand grid (device types
' with their brands), the remote-control grid and the command grid. Each delete handler first
' counts dependent rows through a table adapter, asks for confirmation, deletes, and then refills
' the affected tables of TiTotalIRDataSet so the grids show the database again. The insert
' handlers work through the shared frmNew and frmACQ dialogs and read their result fields after
' ShowDialog returns. The handlers share the glID_BRAND and glID_REMOTE_COMMAND selections and set
' glDbSaved to False after changing data.
Partial Public Class frmMain
    Inherits System.Windows.Forms.UserControl

    Private Sub eliminaMarche2_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles eliminaMarche2.Click
        Dim ID_BRAND As Guid
        Dim ID_TYPE_DEVICE As Guid
        Dim retVal As Integer
        Dim ex As Exception

        If grdBrand.CurrentRow Is Nothing Then
            Exit Sub
        End If
        ' The key of the current row's first cell tells the grid level: root rows start with
        ' ID_TYPE_DEVICE (a device type) and child rows start with ID_BRAND (a brand), so only one
        ' branch runs for a given click.
        Select Case UCase(grdBrand.CurrentRow.Cells(0).Column.Key)
            Case "ID_TYPE_DEVICE"
                ID_TYPE_DEVICE = CType(grdBrand.CurrentRow.Cells("ID_TYPE_DEVICE").Value, Guid)

                ' Counts the brands that reference this device type; the type is deleted only when
                ' the count is 0, so a type with brands is never removed here.
                retVal = AnA_BRANDTableAdapter.GetNumBrand4TypeDevice(ID_TYPE_DEVICE)

                '--------------------------------------------------------------------
                ' se non ci sono elementi correlati 
                ' elimino la tipologia ed aggiorno il db
                '--------------------------------------------------------------------
                If retVal = 0 Then
                    retVal = MsgBox(My.Resources.DELTYPOLOGY, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.WARNING)
                    If retVal = MsgBoxResult.Yes Then
                        Try
                            ' Both tables are refilled after the delete, because the grid shows
                            ' brands nested under types and both tables feed that view.
                            AnA_TYPE_DEVICETableAdapter.Delete4TypeDevice(ID_TYPE_DEVICE)
                            '---aggiorno---------------------------------
                            AnA_TYPE_DEVICETableAdapter.Fill(Me.TiTotalIRDataSet.ANA_TYPE_DEVICE)
                            AnA_BRANDTableAdapter.Fill(Me.TiTotalIRDataSet.ANA_BRAND)
                            '-----------------------------------------------
                            glDbSaved = False
                        Catch ex
                            ' A failed delete or refill only shows the message, and glDbSaved
                            ' keeps its earlier value.
                            retVal = MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.WARNING)
                        End Try
                    End If
                Else
                    ' Reached when at least one brand still uses the type; nothing is deleted.
                    retVal = MsgBox(My.Resources.DELNOTTYPOLOGY, MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, My.Resources.WARNING)
                End If
            Case "ID_BRAND"
                ID_BRAND = CType(grdBrand.CurrentRow.Cells("ID_BRAND").Value, Guid)

                ' Counts the remote controls linked to this brand; the brand can be deleted only
                ' when the count is 0.
                retVal = AnA_REMOTE_COMMANDTableAdapter.GetNumRemote4Brand(ID_BRAND)

                '------------------------------------------------
                ' se non ci sono elementi correlati 
                ' elimino la marca ed aggiorno il db
                '------------------------------------------------
                If retVal = 0 Then
                    retVal = MsgBox(My.Resources.DELBRAND, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.WARNING)
                    If retVal = MsgBoxResult.Yes Then
                        Try
                            ' The type table is refilled as well as the brand table, so the parent
                            ' rows in the hierarchy stay in step with the removed child.
                            AnA_BRANDTableAdapter.Delete4Brand(ID_BRAND)
                            '---aggiorno---------------------------------
                            AnA_TYPE_DEVICETableAdapter.Fill(Me.TiTotalIRDataSet.ANA_TYPE_DEVICE)
                            AnA_BRANDTableAdapter.Fill(Me.TiTotalIRDataSet.ANA_BRAND)
                            '-----------------------------------------------
                            glDbSaved = False
                        Catch ex
                            retVal = MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.WARNING)
                        End Try
                    End If
                Else
                    retVal = MsgBox(My.Resources.DELNOTBRAND, MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, My.Resources.WARNING)
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Deletes every selected remote control. Remotes with no commands are deleted directly. For a
    ''' remote that has commands, the user is asked once for that remote, and on Yes its commands
    ''' are removed before the remote itself.
    ''' </summary>
    Private Sub eliminaTLC_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles eliminaTLC.Click
        Dim ID_REMOTE_COMMAND As Guid
        Dim retVal As Integer
        Dim ex As Exception
        Dim row As Janus.Windows.GridEX.GridEXRow
        Dim rowSel As Janus.Windows.GridEX.GridEXSelectedItem

        ' se non ci sono righe nel grid esco
        If grdRemoteCommand.CurrentRow Is Nothing Then
            Exit Sub
        End If

        ' se non ho selezionato niente esco
        If grdRemoteCommand.SelectedItems.Count <= 0 Then
            Exit Sub
        End If

        ' chiedo se eliminare i telecomandi selezionati
        retVal = MsgBox(My.Resources.DELREMOTECOMMAND, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.WARNING)
        If retVal = MsgBoxResult.Yes Then
            ' elimino tutte le righe selezionate
            For Each rowSel In grdRemoteCommand.SelectedItems
                ' Each selected item is turned back into its grid row so the ID_REMOTE_COMMAND
                ' cell can be read.
                row = rowSel.GetRow

                ' ricavo l'ID_REMOTE_COMMAND 
                ID_REMOTE_COMMAND = CType(row.Cells("ID_REMOTE_COMMAND").Value, Guid)

                ' se il telecomando non è correlato
                retVal = AnA_COMMANDTableAdapter.GetNumCommand4RemoteCommand(ID_REMOTE_COMMAND)
                ' A count of 0 means no command references this remote, so it can be deleted with
                ' no further prompt.
                If retVal = 0 Then
                    '---elimino il telecomando----
                    Try
                        AnA_REMOTE_COMMANDTableAdapter.Delete4RemoteCommand(ID_REMOTE_COMMAND)
                    Catch ex
                        retVal = MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.WARNING)
                        ' The first failure stops the loop; remotes earlier in the selection stay
                        ' deleted, and the refill below still runs.
                        Exit For
                    End Try
                Else
                    ' se il telecomando è correlato a comandi (non dovrebbero esserci comandi senza telecomando)
                    retVal = MsgBox(My.Resources.QUERYDELETEREMOTECOMMAND, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.WARNING)
                    Try
                        ' se necessario elimino i comandi correlati
                        If retVal = MsgBoxResult.Yes Then
                            ' Commands go first and the remote second, so no command row is left
                            ' pointing at a deleted remote.
                            AnA_COMMANDTableAdapter.Delete4RemoteCommand(ID_REMOTE_COMMAND)
                            AnA_REMOTE_COMMANDTableAdapter.Delete4RemoteCommand(ID_REMOTE_COMMAND)
                        End If
                    Catch ex
                        retVal = MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.WARNING)
                        Exit For
                    End Try
                End If

            Next

            '---aggiorno---------------------------------
            AnA_REMOTE_COMMANDTableAdapter.FillByID_BRAND(Me.TiTotalIRDataSet.ANA_REMOTE_COMMAND, glID_BRAND)
            '-----------------------------------------------

            glDbSaved = False
        End If
    End Sub


    ''' <summary>
    ''' Deletes the selected commands together with their entries in SELECTED_COMMAND, then reloads
    ''' both tables.
    ''' </summary>
    Private Sub eliminaCMDDISP_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles eliminaCMDDISP.Click
        Dim UnKnowRow As Janus.Windows.GridEX.GridEXRow
        Dim UnKnowRowSel As Janus.Windows.GridEX.GridEXSelectedItem
        Dim ID_COMMAND As Guid
        Dim retVal As Integer
        Dim ex As Exception

        ' se non ci sono righe nel grid esco
        If grdCommand.CurrentRow Is Nothing Then
            Exit Sub
        End If

        ' se non ho selezionato niente esco
        If grdCommand.SelectedItems.Count <= 0 Then
            Exit Sub
        End If

        ' chiedo se eliminare i comandi selezionati
        retVal = MsgBox(My.Resources.DELCOMMAND, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.WARNING)
        If retVal = MsgBoxResult.Yes Then
            ' elimino tutte le righe selezionate
            For Each UnKnowRowSel In grdCommand.SelectedItems
                Try
                    ' Reading the row and casting the ID sit inside the Try, so a row without a
                    ' valid Guid stops the loop like a failed delete.
                    UnKnowRow = UnKnowRowSel.GetRow

                    'ricavo ID_COMMAND
                    ID_COMMAND = CType(UnKnowRow.Cells("ID_COMMAND").Value, Guid)
                    'elimino sia il comando che tutti i comandi selezionati che hanno avuto lo stesso
                    AnA_COMMANDTableAdapter.Delete4Command(ID_COMMAND)
                    ' Removes the SELECTED_COMMAND rows for the same ID_COMMAND, so no selected
                    ' entry is left for a command that no longer exists.
                    SelecteD_COMMANDTableAdapter.DeleteSELECT_COMMAND(ID_COMMAND)
                    ' glDbSaved is set inside the loop, so it changes only if at least one command
                    ' was deleted without error.
                    glDbSaved = False
                Catch ex
                    retVal = MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.WARNING)
                    Exit For
                End Try
            Next
            '---aggiorno---------------------------------
            AnA_COMMANDTableAdapter.FillByID_REMOTE_COMMAND(Me.TiTotalIRDataSet.ANA_COMMAND, glID_REMOTE_COMMAND)
            SelecteD_COMMANDTableAdapter.Fill(Me.TiTotalIRDataSet.SELECTED_COMMAND)
            '-----------------------------------------------
        End If
    End Sub

    ''' <summary>
    ''' Opens frmNew to insert a device type or a brand, then selects the new row in grdBrand. After
    ''' a new type, it may chain straight into inserting a brand for it and then into GoACQ(False).
    ''' </summary>
    Private Sub nuovoMarche_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles nuovoMarche.Click
        Dim act As Integer
        Dim ID_BRAND As Guid

        If Not (grdBrand.CurrentRow Is Nothing) Then
            Try
                ' DescriSelected holds the description of the current type: it is read directly
                ' from a type row, or looked up from the brand ID on a brand row. Any error is
                ' ignored, and DescriSelected keeps its previous value.
                Select Case UCase(grdBrand.CurrentRow.Cells(0).Column.Key)
                    Case "ID_TYPE_DEVICE" '---se riga è 1° livello (TYPOLOGY)---
                        DescriSelected = grdBrand.CurrentRow.Cells("DESCRI").Value.ToString
                    Case Else
                        ID_BRAND = CType(grdBrand.CurrentRow.Cells(0).Value, Guid)
                        DescriSelected = AnA_TYPE_DEVICETableAdapter.GetDescri4BRAND(ID_BRAND)
                End Select
            Catch ex As Exception
            End Try
        End If
        'inserimento---------
        frmNew.cmdPrev.Enabled = False
        frmNew.ShowDialog()

        '----se è caduta la connessione---
        If glCNN.State = ConnectionState.Closed Then
            glCNN.Open()
        End If

        If frmNew.DialogResult = Windows.Forms.DialogResult.OK Then
            '---aggiorno---------------------------------
            AnA_TYPE_DEVICETableAdapter.Fill(Me.TiTotalIRDataSet.ANA_TYPE_DEVICE)
            AnA_BRANDTableAdapter.Fill(Me.TiTotalIRDataSet.ANA_BRAND)
            '-----------------------------------------------


            If frmNew.lcAction = enActionData.NewBrand Then '---se ho inserito il brand---
                If frmNew.optBrand.Checked Then
                    grdBrand.Find(grdBrand.RootTable.ChildTables(0).Columns("ID_BRAND"), Janus.Windows.GridEX.ConditionOperator.Equal, frmNew.lcID_BRAND)
                Else
                    grdBrand.Find(grdBrand.RootTable.Columns("ID_TYPE_DEVICE"), Janus.Windows.GridEX.ConditionOperator.Equal, frmNew.lcID_TYPE_DEVICE)
                End If
                frmNew.Dispose()
            Else '---se ho inserito una tipologia---
                Try
                    If frmNew.optTypology.Checked Then '---torno o al br---
                        ' A lcStatus of -1 is the value checked before any follow-up; the new type
                        ' must also be found in the grid, which makes it the current row.
                        If frmNew.lcStatus = -1 Then
                            If grdBrand.Find(grdBrand.RootTable.Columns("ID_TYPE_DEVICE"), Janus.Windows.GridEX.ConditionOperator.Equal, frmNew.lcID_TYPE_DEVICE) Then
                                ' DescriSelected is set to the typed name of the new type, and act
                                ' is saved before Dispose so the action can still be tested after
                                ' the form is gone.
                                DescriSelected = frmNew.txtNew.Text
                                act = frmNew.lcAction
                                frmNew.Dispose()
                                If act = enActionData.NewTypeDevice Then
                                    ' frmNew is shown a second time with the brand option preset,
                                    ' so a brand is added under the type just created.
                                    frmNew.optBrand.Checked = True

                                    ' inserisco la marca in base alla tipologia selezionata
                                    frmNew.cmdPrev.Enabled = False
                                    frmNew.ShowDialog()

                                    '----se è caduta la connessione---
                                    If glCNN.State = ConnectionState.Closed Then
                                        glCNN.Open()
                                    End If

                                    If frmNew.DialogResult = Windows.Forms.DialogResult.OK Then

                                        '---aggiorno---------------------------------
                                        AnA_TYPE_DEVICETableAdapter.Fill(Me.TiTotalIRDataSet.ANA_TYPE_DEVICE)
                                        AnA_BRANDTableAdapter.Fill(Me.TiTotalIRDataSet.ANA_BRAND)
                                        '-----------------------------------------------

                                        If frmNew.optTypology.Checked Then '---sono tornato sulla tipologia---
                                        ElseIf frmNew.lcStatus = -1 Then '---se la marca è stata inserita---
                                            ' The new brand must be found in the child table
                                            ' before the acquisition is started, so it becomes the
                                            ' current row that GoACQ works from.
                                            If grdBrand.Find(grdBrand.RootTable.ChildTables(0).Columns("ID_BRAND"), Janus.Windows.GridEX.ConditionOperator.Equal, frmNew.lcID_BRAND) Then
                                                act = frmNew.lcAction
                                                frmNew.Dispose()
                                                If act = enActionData.NewTypeDevice Then
                                                    GoACQ(False)
                                                End If
                                            End If
                                        End If
                                        frmNew.Dispose()
                                    End If
                                End If
                            End If
                        End If
                    Else
                        ' Reached when the dialog ended on the brand option, a path that lcAction
                        ' has not marked as NewBrand; if the brand is found, acquisition starts at
                        ' once.
                        If frmNew.lcStatus = -1 Then
                            If grdBrand.Find(grdBrand.RootTable.ChildTables(0).Columns("ID_BRAND"), Janus.Windows.GridEX.ConditionOperator.Equal, frmNew.lcID_BRAND) Then
                                frmNew.Dispose()
                                GoACQ(False)
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try
            End If
            glDbSaved = False
        End If
        ' Dispose runs on every path, including after a cancel, so the dialog is released whatever
        ' the outcome.
        frmNew.Dispose()
    End Sub

    Private Sub nuovoTLC_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles nuovoTLC.Click
        GoACQ(False)
    End Sub

    ''' <summary>
    ''' Re-acquires the current remote control through frmACQ. It updates the remote's description
    ''' and parameters, inserts the newly acquired commands, and pushes the new Freq and Duty into
    ''' the stereo slots or the SELECTED_COMMAND rows.
    ''' </summary>
    Private Sub reacq_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles reacq.Click
        Dim DescriBrand As String
        Dim Freq As Integer
        Dim Duty As Integer
        Dim retVal As Integer
        Dim ListCMDACQ As New DataTable
        Dim n As Integer
        Dim lcDescri As String
        Dim lcModel As String
        Dim lcNotes As String
        Dim ID_REMOTE_COMMAND As Guid
        Dim ID_COMMAND As Guid
        Dim ComandoAcq As cCommandStereo
        Dim nCmdDB As Integer, nCmdACQ As Integer
        Dim ex As Exception
        Dim UnkRow As DataRow
        Dim lcCmDTable As TiTotalIRDataSet.ANA_COMMANDDataTable

        DescriBrand = ""

        If grdRemoteCommand.CurrentRow Is Nothing Then
            Exit Sub
        End If

        '---marca---------------------
        Try
            ' The returned value is shown as the brand label; an error leaves the empty string set
            ' above.
            DescriBrand = AnA_BRANDTableAdapter.FillByID_BRAND(glID_BRAND)
        Catch ex
        End Try
        frmACQ.lblBrand.Text = DescriBrand

        '---tipologia----------------
        Try
            ' DescriBrand is reused to hold the type description, which later fills lblTypology.
            DescriBrand = AnA_TYPE_DEVICETableAdapter.GetDescri4BRAND(glID_BRAND)
        Catch ex
        End Try

        Try
            ' If the lookup throws, Freq and Duty stay at the Integer default of 0 and are used as
            ' they are.
            Freq = CType(AnA_REMOTE_COMMANDTableAdapter.GetFreq(glID_REMOTE_COMMAND), Integer)
        Catch ex
        End Try
        Try
            Duty = CType(AnA_REMOTE_COMMANDTableAdapter.GetDuty(glID_REMOTE_COMMAND), Integer)
        Catch ex
        End Try

        nCmdDB = CType(AnA_COMMANDTableAdapter.GetNumCommand4RemoteCommand(glID_REMOTE_COMMAND), Integer)
        nCmdACQ = CType(AnA_COMMANDTableAdapter.GetNumCMDbyFreqDuty(Freq, Duty, glID_REMOTE_COMMAND), Integer)

        ' nCmdDB counts all commands of the remote and nCmdACQ only those with the current Freq
        ' and Duty. With 12 and 9 the user is asked before continuing; with 12 and 12 the dialog
        ' opens without asking.
        If nCmdDB <> nCmdACQ Then
            retVal = MsgBox(My.Resources.QUESTIONREACQ, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.WARNING)
        Else
            retVal = MsgBoxResult.Yes
        End If
        If retVal = MsgBoxResult.Yes Then
            With frmACQ
                .InitForm()
                .AcqFreqOK = False
                .Freq = Freq
                .Duty = Duty
                .NoFreq = False
                .Text = My.Resources.REACQREMOTECOMMAND
                .lblTypology.Text = DescriBrand
                .txtDescription.Text = CType(grdRemoteCommand.CurrentRow.Cells("DESCRI").Value, String)
                .txtModel.Text = CType(grdRemoteCommand.CurrentRow.Cells("MODEL").Value, String)
                .txtNote.Text = grdRemoteCommand.CurrentRow.Cells("NOTE").Value.ToString
                .ActionWizard = frmACQ.enActionWizard.NewReACQ

                ' The two NextStep calls move the wizard past its opening steps, and disabling
                ' Prev keeps the user from going back to them.
                .NextStep()
                .NextStep()
                .cmdPrev.Enabled = False

                .ShowDialog()
                If .DialogResult = Windows.Forms.DialogResult.OK Then

                    ' --- salvo il telecomando acquiso ---
                    lcDescri = ""
                    lcModel = ""
                    lcNotes = ""

                    lcDescri = frmACQ.txtDescription.Text
                    lcModel = frmACQ.txtModel.Text
                    lcNotes = frmACQ.txtNote.Text

                    ' A negative frequency or duty from the dialog keeps the value read from the
                    ' database. For example, frmACQ.Freq = -1 leaves Freq at the stored value.
                    If frmACQ.Freq >= 0 Then
                        Freq = frmACQ.Freq
                    End If
                    If frmACQ.Duty >= 0 Then
                        Duty = frmACQ.Duty
                    End If

                    ID_REMOTE_COMMAND = glID_REMOTE_COMMAND
                    ' The new model, description and notes come first. The grid's current MODEL
                    ' and DESCRI, still unchanged because the refill comes later, are passed as
                    ' the second group of values.
                    AnA_REMOTE_COMMANDTableAdapter.Update(ID_REMOTE_COMMAND, lcModel, lcDescri, glID_BRAND, lcNotes, ID_REMOTE_COMMAND, _
                     CType(grdRemoteCommand.CurrentRow.Cells("MODEL").Value, String), _
                     CType(grdRemoteCommand.CurrentRow.Cells("DESCRI").Value, String), _
                     glID_BRAND)

                    AnA_REMOTE_COMMANDTableAdapter.UpdateParam4ID_REMOTE_COMMAND(Freq, Duty, ID_REMOTE_COMMAND)

                    ' Only entries flagged Valid are saved, each under a new Guid and carrying the
                    ' remote's final Freq and Duty.
                    For n = LBound(.myCMDs) To UBound(.myCMDs)
                        If .myCMDs(n).Valid Then
                            ID_COMMAND = Guid.NewGuid
                            AnA_COMMANDTableAdapter.Insert(ID_COMMAND, _
                                                           .myCMDs(n).Name, _
                                                           ID_REMOTE_COMMAND, _
                                                           .myCMDs(n).ParamData, _
                                                           .myCMDs(n).RowData, _
                                                           Freq, _
                                                           Duty, False)
                        End If
                    Next

                    '-----se siamo in stereo aggiorno subito la tabella dei comandi associati---
                    If mvar_OperatingMode = enOperatingMode.enOperatingStereo Then
                        ' The stereo command slots run from 1 to 40; only valid slots that belong
                        ' to this remote get the new Duty and Freq.
                        For n = 1 To 40
                            ComandoAcq = getCommandStereo(n)
                            If ComandoAcq.Valid Then
                                If ComandoAcq.ID_REMOTE_COMMAND = ID_REMOTE_COMMAND Then
                                    ComandoAcq.Duty = Duty
                                    ComandoAcq.Freq = Freq
                                End If
                            End If
                        Next
                    End If

                    '---se siamo in multi aggiorno la tabella dei comandi associati---
                    If mvar_OperatingMode = enOperatingMode.enOperatingMulti Then
                        ' In multi mode, every command of this remote, the ones just inserted
                        ' included, has its Freq and Duty copied into its SELECTED_COMMAND rows.
                        lcCmDTable = AnA_COMMANDTableAdapter.GetDataByID_REMOTE_COMMAND(ID_REMOTE_COMMAND)
                        For Each UnkRow In lcCmDTable.Rows
                            ID_COMMAND = CType(UnkRow.Item("ID_COMMAND"), Guid)
                            '------------------------------------------------
                            ' aggiorno i tasti...
                            '------------------------------------------------
                            SelecteD_COMMANDTableAdapter.UpdateFreqDutyByID_COMMAND(Freq, Duty, ID_COMMAND)
                        Next
                    End If

                    '---aggiorno---------------------------------
                    AnA_REMOTE_COMMANDTableAdapter.FillByID_BRAND(Me.TiTotalIRDataSet.ANA_REMOTE_COMMAND, glID_BRAND)
                    '-----------------------------------------------

                    retVal = grdRemoteCommand.Find(grdRemoteCommand.RootTable.Columns("ID_REMOTE_COMMAND"), Janus.Windows.GridEX.ConditionOperator.Equal, ID_REMOTE_COMMAND)
                    glDbSaved = False
                End If
            End With
            ' frmACQ is disposed only when the dialog was opened, whether it was confirmed or
            ' cancelled.
            frmACQ.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' A double-click toggles whether the current row is expanded. With no current row, the
    ''' resulting exception is caught and ignored.
    ''' </summary>
    Private Sub grdBrand_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdBrand.DoubleClick
        Try
            If grdBrand.CurrentRow.Expanded Then
                grdBrand.CurrentRow.Expanded = False
            Else
                grdBrand.CurrentRow.Expanded = True
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
