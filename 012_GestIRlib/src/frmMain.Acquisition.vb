' Runs the infrared command acquisition and import flows of the main control. GoACQ and the
' new-command menu handler open the frmACQ wizard, then write the acquired remote and its valid
' commands through the table adapters, refill the dataset and move the grid onto the remote. The
' grid button handlers try a stored command on frmTest, or import or unselect a command listed in
' the selected-commands grid. State is shared through glID_BRAND, glID_REMOTE_COMMAND and
' glDbSaved, which is cleared after each write. InitRes refreshes the grid captions from the
' resources.
Imports Janus.Windows.GridEX
Imports System.Resources

Partial Public Class frmMain
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Runs the wizard for a brand-new remote under glID_BRAND; NoFreq is passed straight to the
    ''' dialog before it is shown.
    ''' </summary>
    Private Sub GoACQ(ByVal NoFreq As Boolean)
        Dim dtBRAND As New DataTable
        Dim sBRAND As String = ""
        Dim iFreq As Integer
        Dim iDuty As Integer
        Try
            ' Any failed lookup is swallowed, so sBRAND keeps its earlier value and the label
            ' still gets set.
            sBRAND = Me.AnA_BRANDTableAdapter.FillByID_BRAND(glID_BRAND)
        Catch ex As Exception

        End Try
        frmACQ.InitForm()
        frmACQ.lblBrand.Text = sBRAND

        Try
            ' sBRAND is reused for the typology description; if this call throws, the brand text
            ' is left in it and shown as the typology too.
            sBRAND = Me.AnA_TYPE_DEVICETableAdapter.GetDescri4BRAND(glID_BRAND)

        Catch ex As Exception

        End Try


        ' The flag is reset before the dialog so that only the dialog can set it again; later
        ' inserts depend on it.
        frmACQ.AcqFreqOK = False
        frmACQ.ActionWizard = frmACQ.enActionWizard.NewTLC
        frmACQ.lblTypology.Text = sBRAND

        frmACQ.NoFreq = NoFreq

        frmACQ.ShowDialog()
        Dim sSQL As String
        ' Nothing is written unless the dialog closed with OK and lcAction is 0; lcAction -1 opens
        ' frmNew instead.
        If frmACQ.DialogResult = Windows.Forms.DialogResult.OK Then
            If frmACQ.lcAction = 0 Then

                sSQL = ""

                Dim sDescri As String = ""
                Dim sModel As String = ""
                Dim sNote As String = ""
                sDescri = frmACQ.txtDescription.Text
                sModel = frmACQ.txtModel.Text
                sNote = frmACQ.txtNote.Text

                ' The key is created before the insert so the remote row and every command
                ' inserted below share it.
                Dim iIDRemoteCommand As Guid = Guid.NewGuid
                Dim iIDcommand As Guid
                Dim i As Integer

                ' Negative dialog values are skipped, so the Integer default of 0 is stored; for
                ' example, Freq = -1 leaves iFreq at 0.
                If frmACQ.Freq >= 0 Then iFreq = frmACQ.Freq
                If frmACQ.Duty >= 0 Then iDuty = frmACQ.Duty
                ' The remote row, and its frequency and duty, are written only when the dialog
                ' reports the frequency acquisition as done.
                If frmACQ.AcqFreqOK Then

                    Me.AnA_REMOTE_COMMANDTableAdapter.Insert(iIDRemoteCommand, sModel, sDescri, glID_BRAND, sNote)

                    ' Frequency and duty are set by a second call after the insert, keyed on the
                    ' new remote's ID.
                    Me.AnA_REMOTE_COMMANDTableAdapter.UpdateParam4ID_REMOTE_COMMAND(iFreq, iDuty, iIDRemoteCommand)

                    Me.AnA_REMOTE_COMMANDTableAdapter.FillByID_BRAND(Me.TiTotalIRDataSet.ANA_REMOTE_COMMAND, glID_BRAND)

                End If

                ' Walks the whole myCMDs array, so the lower bound is read rather than assumed to
                ' be 0.
                For i = LBound(frmACQ.myCMDs) To UBound(frmACQ.myCMDs)

                    ' Only entries flagged Valid get a row, each with a fresh Guid, the remote's
                    ' frequency and duty, and False for the last flag.
                    If frmACQ.myCMDs(i).Valid Then

                        iIDcommand = Guid.NewGuid()
                        Me.AnA_COMMANDTableAdapter.Insert(iIDcommand, frmACQ.myCMDs(i).Name, iIDRemoteCommand, frmACQ.myCMDs(i).ParamData, frmACQ.myCMDs(i).RowData, iFreq, iDuty, False)
                    End If
                Next
                ' Marks the database as having unsaved changes.
                glDbSaved = False
                If frmACQ.AcqFreqOK Then
                    Me.AnA_REMOTE_COMMANDTableAdapter.FillByID_BRAND(Me.TiTotalIRDataSet.ANA_REMOTE_COMMAND, glID_BRAND)

                    ' The table is refilled first so Find can locate the new remote row by its
                    ' Guid and move the grid onto it.
                    i = Me.grdRemoteCommand.Find(Me.grdRemoteCommand.RootTable.Columns("ID_REMOTE_COMMAND"), ConditionOperator.Equal, iIDRemoteCommand, -1, -1)
                End If
                frmACQ.Dispose()
            ElseIf frmACQ.lcAction = -1 Then
                frmACQ.Dispose()
                frmNew.cmdPrev.Enabled = False
                frmNew.ShowDialog()

                If glCNN.State = ConnectionState.Closed Then
                    glCNN.Open()
                End If

            End If
        End If

        ' Disposes the dialog again here, so it is disposed on every path, including Cancel.
        frmACQ.Dispose()
    End Sub

    ''' <summary>
    ''' Adds commands to the existing remote glID_REMOTE_COMMAND, reusing its stored frequency and
    ''' duty so no new acquisition is needed.
    ''' </summary>
    Private Sub nuovoCMDDISP_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles nuovoCMDDISP.Click
        Dim dtBRAND As New DataTable
        Dim sBRAND As String = ""
        Try
            sBRAND = Me.AnA_BRANDTableAdapter.FillByID_BRAND(glID_BRAND)
        Catch ex As Exception

        End Try

        frmACQ.lblBrand.Text = sBRAND
        Try
            sBRAND = Me.AnA_TYPE_DEVICETableAdapter.GetDescri4BRAND(glID_BRAND)

        Catch ex As Exception

        End Try

        Dim iDuty, iFreq As Integer
        Try
            ' A failed read leaves iFreq (or iDuty below) at 0, and that value is then handed to
            ' the wizard and stored on new commands.
            iFreq = Me.AnA_REMOTE_COMMANDTableAdapter.GetFreq(glID_REMOTE_COMMAND)
        Catch ex As Exception

        End Try
        Try
            iDuty = Me.AnA_REMOTE_COMMANDTableAdapter.GetDuty(glID_REMOTE_COMMAND)
        Catch ex As Exception

        End Try

        frmACQ.InitForm()
        frmACQ.AcqFreqOK = False

        frmACQ.Freq = iFreq
        frmACQ.Duty = iDuty
        frmACQ.NoFreq = True
        frmACQ.Text = My.Resources.NEWCOMMAND

        frmACQ.lblTypology.Text = sBRAND
        ' The text fields start from the current remote row, so the user can edit its model,
        ' description and note in the same pass.
        frmACQ.txtDescription.Text = Me.grdRemoteCommand.CurrentRow.Cells("DESCRI").Value
        frmACQ.txtModel.Text = Me.grdRemoteCommand.CurrentRow.Cells("MODEL").Value
        frmACQ.txtNote.Text = Me.grdRemoteCommand.CurrentRow.Cells("NOTE").Value.ToString
        frmACQ.ActionWizard = frmACQ.enActionWizard.NewCommand
        ' The two NextStep calls skip the first two wizard pages, and disabling Prev stops the
        ' user from going back to them.
        frmACQ.NextStep()
        frmACQ.NextStep()
        frmACQ.cmdPrev.Enabled = False
        frmACQ.ShowDialog()

        If frmACQ.DialogResult = Windows.Forms.DialogResult.OK Then
            Dim sSQL As String = ""

            Dim sDescri As String = ""
            Dim sModel As String = ""
            Dim sNote As String = ""
            sDescri = frmACQ.txtDescription.Text
            sModel = frmACQ.txtModel.Text
            sNote = frmACQ.txtNote.Text

            Dim iIDRemoteCommand As Guid = glID_REMOTE_COMMAND
            Dim iIDcommand As Guid
            Dim i As Integer
            ' Rewrites the current remote with the edited text; the last arguments give the old
            ' MODEL and DESCRI, still taken from the grid row, as the values the update matches
            ' on.
            Me.AnA_REMOTE_COMMANDTableAdapter.Update(iIDRemoteCommand, sModel, sDescri, glID_BRAND, sNote, iIDRemoteCommand, Me.grdRemoteCommand.CurrentRow.Cells("MODEL").Value, Me.grdRemoteCommand.CurrentRow.Cells("DESCRI").Value, glID_BRAND)
            For i = LBound(frmACQ.myCMDs) To UBound(frmACQ.myCMDs)

                If frmACQ.myCMDs(i).Valid Then
                    iIDcommand = Guid.NewGuid()
                    ' New commands carry the frequency and duty read at the start, not values from
                    ' the dialog.
                    Me.AnA_COMMANDTableAdapter.Insert(iIDcommand, frmACQ.myCMDs(i).Name, iIDRemoteCommand, frmACQ.myCMDs(i).ParamData, frmACQ.myCMDs(i).RowData, iFreq, iDuty, False)
                End If
            Next

            ' Refill, then Find, puts the grid back on the edited remote after the table reload.
            Me.AnA_REMOTE_COMMANDTableAdapter.FillByID_BRAND(Me.TiTotalIRDataSet.ANA_REMOTE_COMMAND, glID_BRAND)
            i = Me.grdRemoteCommand.Find(Me.grdRemoteCommand.RootTable.Columns("ID_REMOTE_COMMAND"), ConditionOperator.Equal, iIDRemoteCommand, -1, -1)
            glDbSaved = False
        End If
        frmACQ.Dispose()
    End Sub

    ''' <summary>
    ''' Handles the SEND and TRY buttons of the command grid; any other column key falls through
    ''' with no action.
    ''' </summary>
    Private Sub grdCommand_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles grdCommand.ColumnButtonClick
        ' The -1 sentinels mark a failed lookup, so the parameter bytes are overridden only by
        ' values that were actually read.
        Dim iFreq As Integer = -1
        Dim iDuty As Integer = -1
        Select Case UCase(e.Column.Key)
            Case "SEND"
                SelectCMD4SteroControl()

            Case "TRY"
                Dim bParam As Byte()
                bParam = Me.AnA_COMMANDTableAdapter.GetParamData(Me.grdCommand.CurrentRow.Cells("ID_COMMAND").Value)
                Dim bRowData As Byte()
                bRowData = Me.AnA_COMMANDTableAdapter.GetRowData(Me.grdCommand.CurrentRow.Cells("ID_COMMAND").Value)
                Try
                    iFreq = Me.AnA_COMMANDTableAdapter.GetFreq(Me.grdCommand.CurrentRow.Cells("ID_COMMAND").Value)
                Catch ex As Exception

                End Try
                Try
                    iDuty = Me.AnA_COMMANDTableAdapter.GetDuty(Me.grdCommand.CurrentRow.Cells("ID_COMMAND").Value)
                Catch ex As Exception

                End Try
                Dim sBrand As String = ""
                Try
                    sBrand = Me.AnA_BRANDTableAdapter.FillByID_BRAND(glID_BRAND)
                Catch ex As Exception

                End Try


                ' Bytes 12 and 13 hold the frequency and duty in the parameter block; the Integer
                ' is narrowed to Byte, so it must lie between 0 and 255.
                If iFreq <> -1 Then bParam(12) = iFreq
                If iDuty <> -1 Then bParam(13) = iDuty
                frmTest.myCMDs.ParamData = bParam
                frmTest.myCMDs.RowData = bRowData
                frmTest.lblBrand.Text = sBrand
                Try
                    sBrand = Me.AnA_TYPE_DEVICETableAdapter.GetDescri4BRAND(glID_BRAND)
                Catch ex As Exception

                End Try
                ' The flag is cleared before the test dialog so that only this run can set it.
                glMakeProlungata = False
                ' The "SINGLE" tag is passed to frmTest with the command's bytes and labels.
                frmTest.Tag = "SINGLE"
                frmTest.lblTypology.Text = sBrand
                frmTest.lblModel.Text = Me.grdRemoteCommand.CurrentRow.Cells("MODEL").Value
                frmTest.lblCommand.Text = Me.grdCommand.CurrentRow.Cells("DESCRI").Value.ToString()
                frmTest.ShowDialog()
                frmTest.Dispose()
                If glMakeProlungata Then
                    ' Sets the high bit of byte 4, for example 0x05 becomes 0x85; the stored array
                    ' also carries any frequency and duty overrides written above.
                    bParam(4) = bParam(4) Or &H80

                    Me.AnA_COMMANDTableAdapter.UpdateParamData(bParam, Me.grdCommand.CurrentRow.Cells("ID_COMMAND").Value)
                End If
        End Select

    End Sub

    ''' <summary>
    ''' IMPORT copies a selected command into the local tables, and SELECT removes it from the
    ''' selection.
    ''' </summary>
    Private Sub grdSelectedCommand_ColumnButtonClick(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles grdSelectedCommand.ColumnButtonClick
        Select Case UCase(e.Column.Key)
            Case "IMPORT"
                ' The import runs only when the row's IMPORT cell is False.
                If Me.grdSelectedCommand.CurrentRow.Cells("IMPORT").Value = False Then
                    Dim dt As New TiTotalIRDataSet.SELECTED_COMMANDDataTable
                    Dim drR As DataRow
                    Dim bCercaRecord As Boolean
                    Dim iIDTypeDevice, iIDBrand, iIDRemoteCommand As Guid
                    Dim iID As Object
                    Dim iIDCommand As Guid
                    Try
                        iIDCommand = Me.grdSelectedCommand.CurrentRow.Cells("ID_COMMAND").Value
                        Me.SelecteD_COMMANDTableAdapter.Fill4Import(dt, iIDCommand)

                        If dt.Rows.Count > 0 Then
                            For Each drR In dt.Rows
                                iIDTypeDevice = Nothing
                                iIDBrand = Nothing
                                iIDRemoteCommand = Nothing
                                ' Lookups run only while every parent so far already existed; once
                                ' a parent is inserted, the flag goes False and each later level
                                ' is inserted new rather than searched.
                                bCercaRecord = True
                                iID = Nothing
                                iID = Me.AnA_TYPE_DEVICETableAdapter.GetID_TYPE_DEVICEFromDescri(drR.Item("ANA_TYPE_DEVICE_DESCRI").ToString())
                                If iID Is Nothing Then
                                    iIDTypeDevice = Guid.NewGuid
                                    Me.AnA_TYPE_DEVICETableAdapter.Insert(iIDTypeDevice, drR.Item("ANA_TYPE_DEVICE_DESCRI").ToString())
                                    bCercaRecord = False
                                Else
                                    iIDTypeDevice = iID
                                End If

                                iID = Nothing
                                If bCercaRecord Then
                                    iID = Me.AnA_BRANDTableAdapter.GetID_BRANDFromDescri(drR.Item("ANA_BRAND_DESCRI").ToString())
                                End If

                                ' When a lookup is skipped, iID stays Nothing, so this branch
                                ' always creates the brand.
                                If iID = Nothing Then
                                    iIDBrand = Guid.NewGuid
                                    Me.AnA_BRANDTableAdapter.Insert(iIDBrand, drR.Item("ANA_BRAND_DESCRI").ToString(), iIDTypeDevice)
                                    bCercaRecord = False
                                Else
                                    iIDBrand = iID
                                End If

                                iID = Nothing
                                If bCercaRecord Then
                                    iID = Me.AnA_REMOTE_COMMANDTableAdapter.GetID_REMOTE_COMMANDFromDescri(drR.Item("MODEL").ToString())
                                End If

                                If iID = Nothing Then
                                    iIDRemoteCommand = Guid.NewGuid
                                    ' A new remote gets the row's MODEL and empty description and
                                    ' note, then its frequency and duty from the same row.
                                    Me.AnA_REMOTE_COMMANDTableAdapter.Insert(iIDRemoteCommand, drR.Item("MODEL").ToString(), "", iIDBrand, "")
                                    Me.AnA_REMOTE_COMMANDTableAdapter.UpdateParam4ID_REMOTE_COMMAND(drR.Item("FREQUENCY"), drR.Item("DUTY"), iIDRemoteCommand)
                                    bCercaRecord = False
                                Else
                                    iIDRemoteCommand = iID
                                End If

                                ' The command keeps the same ID_COMMAND it had in the selection
                                ' and is inserted with the last flag set to True.
                                Me.AnA_COMMANDTableAdapter.Insert(iIDCommand, drR.Item("ANA_COMMAND_DESCRI"), iIDRemoteCommand, drR.Item("PARAM_DATA"), drR.Item("ROW_DATA"), drR.Item("FREQUENCY"), drR.Item("DUTY"), True)
                            Next
                            ' After all rows are imported, the selection data is updated and
                            ' refilled, then the grid is moved back onto the imported command.
                            Me.SelecteD_COMMANDTableAdapter.UpdateALLData()
                            Me.SelecteD_COMMANDTableAdapter.Fill(Me.TiTotalIRDataSet.SELECTED_COMMAND)

                            Me.grdSelectedCommand.Find(Me.grdSelectedCommand.RootTable.Columns("ID_COMMAND"), ConditionOperator.Equal, iIDCommand, -1, -1)

                            Me.AnA_TYPE_DEVICETableAdapter.Fill(Me.TiTotalIRDataSet.ANA_TYPE_DEVICE)
                            Me.AnA_BRANDTableAdapter.Fill(Me.TiTotalIRDataSet.ANA_BRAND)
                            ' Reloads the type and brand tables so the brand grid can find the
                            ' brand in its first child table.
                            Dim i As Integer = Me.grdBrand.Find(Me.grdBrand.RootTable.ChildTables(0).Columns("ID_BRAND"), ConditionOperator.Equal, iIDBrand, -1, -1)

                            ' Reloads the commands of the current remote.
                            LoadCommand(glID_REMOTE_COMMAND)

                        End If


                    Catch ex As Exception
                        ' Any failure in the import chain shows its message; inserts already done
                        ' before the failure stay in place.
                        MsgBox(ex.Message, vbCritical, My.Resources.WARNING)
                    End Try
                End If
            Case "SELECT"

                Dim iIDCommand As Guid
                iIDCommand = Me.grdSelectedCommand.CurrentRow.Cells("ID_COMMAND").Value
                ' Deletes the selection row, clears the command's selected flag, and refills both
                ' tables so both grids agree.
                Me.SelecteD_COMMANDTableAdapter.DeleteSELECT_COMMAND(iIDCommand)
                Me.SelecteD_COMMANDTableAdapter.Fill(Me.TiTotalIRDataSet.SELECTED_COMMAND)
                Me.AnA_COMMANDTableAdapter.UpdateSelected(False, iIDCommand)
                Me.AnA_COMMANDTableAdapter.FillByID_REMOTE_COMMAND(Me.TiTotalIRDataSet.ANA_COMMAND, glID_REMOTE_COMMAND)
                glDbSaved = False
        End Select

    End Sub

    ''' <summary>
    ''' Sets grid captions and value-list texts from the resources; matching uses UCase, so key case
    ''' does not matter.
    ''' </summary>
    Private Sub InitRes()

        Dim column As GridEXColumn
        For Each column In Me.grdRemoteCommand.RootTable.Columns 'Refresh the caption for the language dInitResependent captions.
            ' grdRemoteCommand is matched on DataMember, while the other grids are matched on
            ' column Key.
            Select Case UCase(column.DataMember)
                Case "MODEL"
                    column.Caption = My.Resources.MODEL
                Case "DESCRI"
                    column.Caption = My.Resources.DESCRI
                Case "NOTE"
                    column.Caption = My.Resources.NOTA
            End Select
        Next

        For Each column In Me.grdCommand.RootTable.Columns 'Refresh the caption for the language dInitResependent captions.
            Select Case UCase(column.Key)
                Case "TRY"
                    column.Caption = My.Resources.TEST
                Case "DESCRI"
                    column.Caption = My.Resources.DESCRI
            End Select
        Next

        For Each column In Me.grdEventStereo.RootTable.Columns

            Select Case UCase(column.Key)
                Case "COMMAND"
                    column.Caption = My.Resources.COMMAND
                Case "MARCA"
                    column.Caption = My.Resources.MARCA
                Case "DELAY"
                    column.Caption = My.Resources.DELAY
                Case "POTENZA"
                    column.Caption = My.Resources.POTENZA
                    Dim cvalueList As GridEXValueListItem
                    For Each cvalueList In column.ValueList
                        ' The stored values 0, 1 and 2 get the MEDIA, MINIMA and MASSIMA texts;
                        ' any other value keeps its text.
                        Select Case cvalueList.Value
                            Case 0
                                cvalueList.Text = My.Resources.MEDIA
                            Case 1
                                cvalueList.Text = My.Resources.MINIMA
                            Case 2
                                cvalueList.Text = My.Resources.MASSIMA
                        End Select
                    Next

            End Select
        Next
        For Each column In Me.grdStereoDescri.RootTable.Columns
            Select Case UCase(column.Key)
                Case "DESCRI"
                    column.Caption = My.Resources.DESCRI
            End Select
        Next
        For Each column In Me.grdSelectedCommand.RootTable.Columns
            Select Case UCase(column.Key)
                Case "ANA_BRAND_DESCRI"
                    column.Caption = My.Resources.MARCA_2
                Case "ANA_TYPE_DEVICE_DESCRI"
                    column.Caption = My.Resources.TIPOLOGIA

            End Select
        Next
    End Sub

End Class
