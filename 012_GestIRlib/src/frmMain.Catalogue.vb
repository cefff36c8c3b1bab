' Drives the catalogue side of the main control. Three linked grids show device types and brands,
' the remote controls of the chosen brand, and the commands of the chosen remote, and each
' selection reloads the next level through the shared dataset TiTotalIRDataSet. Open, save-as and
' new swap or copy the database file behind the shared connection glCNN, rebind the table adapters
' to it, and refill the grids. Edits and check-box selections are written back at once through the
' table adapters, glDbSaved is set False after each change and True after a save-as copy, and the
' serial port choice is kept in glCommPort and written to configuration.
Imports System
Imports System.IO
Imports System.ComponentModel
Imports System.Data
Imports System.Data.OleDb
Imports Janus.Windows.EditControls
Imports Janus.Windows.UI.CommandBars
Imports Janus.Windows.UI.StatusBar
Imports Janus.Windows.UI.Tab
Imports Janus.Windows.EditControls.UIComboBox
Imports Janus.Windows.GridEX
Imports GestIRlib.ModGen

Partial Public Class frmMain
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

#End Region
#Region "Load Data"
    ''' <summary>
    ''' Keeps the command grid and its toolbar commands in step with the current remote-control row.
    ''' With no current row, or on any error, the commands are loaded for Guid.Empty and the rename,
    ''' delete, new and sequence-select commands are disabled.
    ''' </summary>
    Private Sub grdRemoteCommand_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdRemoteCommand.SelectionChanged
        Try
            If IsNothing(grdRemoteCommand.CurrentRow) Then
                LoadCommand(Guid.Empty)
                rinominaCMDDISP.Enabled = Janus.Windows.UI.InheritableBoolean.False
                eliminaCMDDISP.Enabled = Janus.Windows.UI.InheritableBoolean.False
                nuovoCMDDISP.Enabled = Janus.Windows.UI.InheritableBoolean.False
                cmdSelect4Seq.Enabled = Janus.Windows.UI.InheritableBoolean.False
                Exit Sub
            End If
            ' reacq is enabled only for a single selected row whose ID_REMOTE_COMMAND is set.
            ' Selecting two or more rows disables it, although the current row's commands are
            ' still loaded below.
            If grdRemoteCommand.SelectedItems.Count > 1 Then
                reacq.Enabled = Janus.Windows.UI.InheritableBoolean.False
            ElseIf grdRemoteCommand.CurrentRow.Cells("ID_REMOTE_COMMAND").Value Is Nothing Then
                reacq.Enabled = Janus.Windows.UI.InheritableBoolean.False
            Else
                reacq.Enabled = Janus.Windows.UI.InheritableBoolean.True
            End If
            ' A value that is not a GUID makes DirectCast throw, which lands in the catch and
            ' disables the commands as for an empty grid.
            LoadCommand(DirectCast(grdRemoteCommand.CurrentRow.Cells("ID_REMOTE_COMMAND").Value, Guid))
            rinominaCMDDISP.Enabled = Janus.Windows.UI.InheritableBoolean.True
            eliminaCMDDISP.Enabled = Janus.Windows.UI.InheritableBoolean.True
            nuovoCMDDISP.Enabled = Janus.Windows.UI.InheritableBoolean.True
            cmdSelect4Seq.Enabled = Janus.Windows.UI.InheritableBoolean.True
        Catch ex As Exception
            LoadCommand(Guid.Empty)
            rinominaCMDDISP.Enabled = Janus.Windows.UI.InheritableBoolean.False
            eliminaCMDDISP.Enabled = Janus.Windows.UI.InheritableBoolean.False
            nuovoCMDDISP.Enabled = Janus.Windows.UI.InheritableBoolean.False
            cmdSelect4Seq.Enabled = Janus.Windows.UI.InheritableBoolean.False
        End Try
    End Sub
    ''' <summary>
    ''' Fills ANA_COMMAND with the commands of one remote control and records that ID in
    ''' glID_REMOTE_COMMAND, which the check-box handler uses to refill the same list after a
    ''' selection change.
    ''' </summary>
    Private Sub LoadCommand(ByVal ID_REMOTE_COMMAND As Guid)

        Me.AnA_COMMANDTableAdapter.FillByID_REMOTE_COMMAND(Me.TiTotalIRDataSet.ANA_COMMAND, ID_REMOTE_COMMAND)
        glID_REMOTE_COMMAND = ID_REMOTE_COMMAND

    End Sub
    ''' <summary>
    ''' Loads the remote controls of the current brand row. If there is no current row, or its
    ''' ID_BRAND cell is missing or not a GUID so the lookup or cast throws, Guid.Empty is loaded
    ''' and the remote-control commands and reacq are disabled.
    ''' </summary>
    Private Sub grdBrand_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdBrand.SelectionChanged
        Try
            If IsNothing(grdBrand.CurrentRow) Then
                LoadRemoteCommand(Guid.Empty)
                rinominaTLC.Enabled = Janus.Windows.UI.InheritableBoolean.False
                eliminaTLC.Enabled = Janus.Windows.UI.InheritableBoolean.False
                nuovoTLC1.Enabled = Janus.Windows.UI.InheritableBoolean.False
                reacq.Enabled = Janus.Windows.UI.InheritableBoolean.False
                ' Exit Try, unlike Exit Sub, still runs the lines after End Try, so the grid is
                ' locked for editing and its focus colours are restored on every path, which also
                ' ends any rename begun with rinominaMarche2.
                Exit Try
            End If
            LoadRemoteCommand(DirectCast(grdBrand.CurrentRow.Cells("ID_BRAND").Value, Guid))
            rinominaTLC.Enabled = Janus.Windows.UI.InheritableBoolean.True
            eliminaTLC.Enabled = Janus.Windows.UI.InheritableBoolean.True
            nuovoTLC1.Enabled = Janus.Windows.UI.InheritableBoolean.True
            reacq.Enabled = Janus.Windows.UI.InheritableBoolean.True
        Catch ex As Exception
            LoadRemoteCommand(Guid.Empty)
            rinominaTLC.Enabled = Janus.Windows.UI.InheritableBoolean.False
            eliminaTLC.Enabled = Janus.Windows.UI.InheritableBoolean.False
            nuovoTLC1.Enabled = Janus.Windows.UI.InheritableBoolean.False
            reacq.Enabled = Janus.Windows.UI.InheritableBoolean.False
        End Try

        grdBrand.RootTable.AllowEdit = InheritableBoolean.False


        ' ChildTables(0) is indexed directly outside the Try, so the brand grid layout must keep
        ' at least one child table or this line throws.
        grdBrand.RootTable.ChildTables(0).AllowEdit = InheritableBoolean.False

        grdBrand.FocusCellFormatStyle.BackColor = glColorBckBrand
        grdBrand.FocusCellFormatStyle.ForeColor = glColorforeBrand
        grdBrand.FocusCellFormatStyle.FontBold = Janus.Windows.GridEX.TriState.True

    End Sub
    ''' <summary>
    ''' The combo items carry the port number as their value, so ControlValue converts to an Integer
    ''' such as 3 for COM3; it is stored in glCommPort and persisted under the ComPort key.
    ''' </summary>
    Private Sub comport1_ControlValueChanged(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles comport1.ControlValueChanged
        glCommPort = CInt(e.Command.ControlValue)
        WriteKeyConfig("ComPort", CStr(glCommPort))
    End Sub
#End Region
#Region "File Operation"

    ''' <summary>
    ''' Opens another database file: Validate_SignDB checks it, glCNN is pointed at it, the table
    ''' adapters are rebound to glCNN, selections are cleared and the grids are rebound. Any failure
    ''' is reported in one message box.
    ''' </summary>
    Private Sub Apri_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles apri.Click, apridbheader.Click
        Dim mymsgerr As String = ""


        ' FileName is cleared first because the dialog result is not checked, so a cancelled
        ' dialog leaves it empty and the If below skips everything.
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "File MDB|*.mdb"

        OpenFileDialog1.Title = My.Resources.OPENDIALOG
        OpenFileDialog1.ValidateNames = True
        OpenFileDialog1.InitialDirectory = glPathMyDocumentExport
        OpenFileDialog1.ShowDialog()
        If OpenFileDialog1.FileName <> "" Then
            Try
                If System.IO.File.Exists(OpenFileDialog1.FileName) Then
                    ' A failed signature check raises error 10001 carrying the text
                    ' Validate_SignDB returned in mymsgerr, which the catch shows after the
                    ' generic open error.
                    If Validate_SignDB(OpenFileDialog1.FileName, False, mymsgerr) = False Then Err.Raise(10001, , mymsgerr)
                    ' The current path, and below it the connection string, are kept so the
                    ' previous database can be restored if the new file cannot be opened.
                    Dim strFileActive As String = glFileWork
                    glFileWork = OpenFileDialog1.FileName
                    Dim strConnNew As String
                    ' The adapter connections are closed before glCNN's connection string changes,
                    ' since the adapters may still hold their own connection objects until they
                    ' are reassigned below.
                    glCNN.Close() : AnA_TYPE_DEVICETableAdapter.Connection.Close()
                    AnA_BRANDTableAdapter.Connection.Close() : AnA_REMOTE_COMMANDTableAdapter.Connection.Close()
                    AnA_COMMANDTableAdapter.Connection.Close() : SelecteD_COMMANDTableAdapter.Connection.Close()
                    Dim strConnActive As String = glCNN.ConnectionString
                    strConnNew = "Data Source=" & glFileWork & ";Version=3"

                    glCNN.ConnectionString = strConnNew
                    Try
                        glCNN.Open()
                    Catch
                        glCNN.ConnectionString = strConnActive
                        glFileWork = strFileActive
                        glCNN.Open()
                        Throw
                    End Try
                    ' From here the adapters share glCNN, so later Fill and Update calls go to the
                    ' newly opened file.
                    AnA_TYPE_DEVICETableAdapter.Connection = glCNN
                    AnA_BRANDTableAdapter.Connection = glCNN : AnA_REMOTE_COMMANDTableAdapter.Connection = glCNN
                    AnA_COMMANDTableAdapter.Connection = glCNN : SelecteD_COMMANDTableAdapter.Connection = glCNN
                    SetPrjName()
                    If OpenCurDB() = True Then
                        ' Selections do not carry over between files: the SELECTED_COMMAND rows
                        ' are deleted and reloaded, and the selected flag of every command is
                        ' cleared.
                        SelecteD_COMMANDTableAdapter.DeleteALL()
                        SelecteD_COMMANDTableAdapter.Fill(Me.TiTotalIRDataSet.SELECTED_COMMAND)
                        AnA_COMMANDTableAdapter.UpdateDeselectAll(False)

                        ' Each grid is rebound to the refilled dataset with cell-level update
                        ' mode, except the selected-command grid, which only gets its source and
                        ' member.
                        grdBrand.DataSource = Me.TiTotalIRDataSet : grdBrand.UpdateMode = UpdateMode.CellUpdate : grdBrand.DataMember = "ANA_TYPE_DEVICE"
                        grdRemoteCommand.UpdateMode = UpdateMode.CellUpdate : grdRemoteCommand.DataSource = Me.TiTotalIRDataSet : grdRemoteCommand.DataMember = "ANA_REMOTE_COMMAND"
                        grdCommand.UpdateMode = UpdateMode.CellUpdate : grdCommand.DataSource = Me.TiTotalIRDataSet : grdCommand.DataMember = "ANA_COMMAND"
                        grdSelectedCommand.DataSource = Me.TiTotalIRDataSet : grdSelectedCommand.DataMember = "SELECTED_COMMAND"

                        ResetStatusBarInfo()
                        SetPrjName()
                        ' In stereo-control mode ValidateDataFileOpenStereo runs, and the stereo
                        ' configuration grid reloads for the selected TWStereo node if there is
                        ' one.
                        If OperatingMode = enModeType.StereoControl Then
                            ValidateDataFileOpenStereo()
                            If Not (TWStereo.SelectedNode Is Nothing) Then LoadGRDStereoConfig(TWStereo.SelectedNode.Name)
                        End If

                    Else
                        Err.Raise(10001, , My.Resources.ERR_NOTFILE2_OPEN)
                    End If
                    ' Exit Sub skips the raise below, so that raise is reached only when the
                    ' chosen file does not exist.
                    Exit Sub
                End If
                Err.Raise(10001, , My.Resources.ERR_NOTFILE2_OPEN)
            Catch ex As Exception
                MsgBox(My.Resources.ERROPENFILE & vbCr & ex.Message, MsgBoxStyle.Critical, My.Resources.WARNING)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Saves a copy of the working database under a name the user picks; four toolbar commands
    ''' share this handler.
    ''' </summary>
    Private Sub saveas_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles saveas.Click, save2.Click, savedbheader.Click, save8.Click
        SaveFileDialog1.Filter = "File MDB|*.mdb"
        SaveFileDialog1.OverwritePrompt = True
        SaveFileDialog1.Title = My.Resources.SAVEAS
        SaveFileDialog1.ValidateNames = True
        SaveFileDialog1.FileName = ""
        SaveFileDialog1.InitialDirectory = glPathMyDocumentExport
' GOON re-shows the dialog after a rejected name. FileName is cleared before each showing, so a
' cancel leaves it empty and the Case "" branch ends the handler.
GOON:
        SaveFileDialog1.ShowDialog()
        Select Case SaveFileDialog1.FileName
            Case ""
            Case Else
                Try
                    ' The extension check ignores case, so "Lib.mdb" and "LIB.MDB" both pass while
                    ' "lib.db" re-opens the dialog.
                    If UCase(System.IO.Path.GetExtension(SaveFileDialog1.FileName)) <> ".MDB" Then
                        MsgBox(My.Resources.ERR_NOTSAVEFILENAME, MsgBoxStyle.Critical, My.Resources.WARNING)
                        SaveFileDialog1.FileName = ""
                        GoTo GOON
                    End If
                    Dim mioname As String = System.IO.Path.GetFileNameWithoutExtension(SaveFileDialog1.FileName)
                    ' Rejects a name made only of the extension, such as ".mdb", whose name part
                    ' is empty.
                    If mioname = "" Then
                        MsgBox(My.Resources.ERR_NOTSAVEFILENAME, MsgBoxStyle.Critical, My.Resources.WARNING)
                        SaveFileDialog1.FileName = ""
                        GoTo GOON

                    End If

                    glCNN.Close()
                    ' The source path is read from the AnA_DBTableAdapter connection string
                    ' through the SQLite builder. The copy overwrites an existing target, which
                    ' the dialog has already confirmed, and glCNN is closed during the copy and
                    ' reopened after it.
                    System.IO.File.Copy(New Mono.Data.Sqlite.SqliteConnectionStringBuilder(Me.AnA_DBTableAdapter.Connection.ConnectionString).DataSource, SaveFileDialog1.FileName, True)
                    glCNN.Open()
                    glDbSaved = True
                Catch ex As Exception
                    MsgBox(My.Resources.ERR_NOTSAVEFILE & vbCr & ex.Message, MsgBoxStyle.Critical, My.Resources.WARNING)
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Starts a fresh catalogue after confirmation: NewDB prepares and opens the working file, the
    ''' catalogue tables are emptied, and the grids are reloaded. If either step fails, an error
    ''' message is shown and AppEnd is raised with True.
    ''' </summary>
    Private Sub new2_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles new2.Click, newdbheader.Click
        Dim mymsgerr As String = ""
        Dim Res As Integer
        Res = MsgBox(My.Resources.MAKENEW, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.WARNING)
        If Res = vbYes Then

            Res = NewDB(mymsgerr)


            If Res = True Then
                ' The catalogue tables are emptied, including those of a GestIR.mdb that NewDB
                ' reused, and command selections are cleared before the data is reloaded.
                AnA_TYPE_DEVICETableAdapter.DeleteALL() : AnA_BRANDTableAdapter.DeleteALL() : AnA_REMOTE_COMMANDTableAdapter.DeleteALL()
                AnA_COMMANDTableAdapter.DeleteALL() : SelecteD_COMMANDTableAdapter.DeleteALL() : AnA_COMMANDTableAdapter.UpdateDeselectAll(False)


                Res = OpenCurDB()


                If Res = True Then
                    grdBrand.DataSource = Me.TiTotalIRDataSet : grdBrand.UpdateMode = UpdateMode.CellUpdate : grdBrand.DataMember = "ANA_TYPE_DEVICE"
                    grdRemoteCommand.UpdateMode = UpdateMode.CellUpdate : grdRemoteCommand.DataSource = Me.TiTotalIRDataSet : grdRemoteCommand.DataMember = "ANA_REMOTE_COMMAND"
                    grdCommand.UpdateMode = UpdateMode.CellUpdate : grdCommand.DataSource = Me.TiTotalIRDataSet : grdCommand.DataMember = "ANA_COMMAND"
                    grdSelectedCommand.DataSource = Me.TiTotalIRDataSet : grdSelectedCommand.DataMember = "SELECTED_COMMAND"
                    ResetStatusBarInfo()
                    SetPrjName()
                    If OperatingMode = enModeType.StereoControl Then
                        ValidateDataFileOpenStereo()
                        If Not (TWStereo.SelectedNode Is Nothing) Then LoadGRDStereoConfig(TWStereo.SelectedNode.Name)
                    End If
                Else

                    MsgBox(My.Resources.NOTOPENDBSYS, MsgBoxStyle.Critical, My.Resources.WARNING)
                    RaiseEvent AppEnd(True)

                End If
            Else

                MsgBox(My.Resources.NODBSYS & vbCr & mymsgerr, MsgBoxStyle.Critical, My.Resources.WARNING)
                RaiseEvent AppEnd(True)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Prepares the working file dat\GestIR.mdb under glPathCommonApplicationDataLIB and opens
    ''' glCNN on it. It returns True on success, or False with ERROUT set on failure; ERROUT is
    ''' empty when no backup template exists.
    ''' </summary>
    Private Function NewDB(ByRef ERROUT As String)
        Dim strPath As String
        Dim strConn As String
        ' An empty backup folder name falls back to "system", so the template is looked for under
        ' glPathCommonApplicationData\system.
        If glFolderBckDB = "" Then glFolderBckDB = "system"
        ' The empty catalogue template ships beside the library (system/GestIR.bck) and is put in
        ' the backup folder the first time, where an installer would have placed it.
        Dim shippedTemplate As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location), "system", "GestIR.bck")
        If Not System.IO.File.Exists(System.IO.Path.Combine(glPathCommonApplicationData, glFolderBckDB, "GestIR.bck")) AndAlso System.IO.File.Exists(shippedTemplate) Then
            Directory.CreateDirectory(System.IO.Path.Combine(glPathCommonApplicationData, glFolderBckDB))
            System.IO.File.Copy(shippedTemplate, System.IO.Path.Combine(glPathCommonApplicationData, glFolderBckDB, "GestIR.bck"))
        End If
        ' Without the backup copy nothing is opened and ERROUT is cleared, so the caller's message
        ' shows no detail.
        If System.IO.File.Exists(System.IO.Path.Combine(glPathCommonApplicationData, glFolderBckDB, "GestIR.bck")) = True Then
            Try

                If glCNN.State = ConnectionState.Open Then glCNN.Close()

                If Directory.Exists(System.IO.Path.Combine(glPathCommonApplicationDataLIB, "dat")) = False Then
                    Directory.CreateDirectory(System.IO.Path.Combine(glPathCommonApplicationDataLIB, "dat"))
                End If

                strPath = System.IO.Path.Combine(glPathCommonApplicationDataLIB, "dat", "GestIR.mdb")
                ' GestIR.mdb is copied from the backup only when it does not exist; an existing
                ' working file is kept and opened as it is.
                If System.IO.File.Exists(System.IO.Path.Combine(glPathCommonApplicationDataLIB, "dat", "GestIR.mdb")) = False Then
                    System.IO.File.Copy(System.IO.Path.Combine(glPathCommonApplicationData, glFolderBckDB, "GestIR.bck"), strPath, True)
                End If
                ' Validate_SignDB is called with True here, unlike the False used when opening a
                ' user file. On failure it fills ERROUT, and glCNN stays closed because it was
                ' closed above.
                If Validate_SignDB(strPath, True, ERROUT) = True Then

                    strConn = "Data Source=" & strPath & ";Version=3"


                    glCNN.ConnectionString = strConn
                    glCNN.Open()


                    ' glFileWork now names the working file, which SetPrjName shows in the status
                    ' bar.
                    glFileWork = strPath


                    AnA_TYPE_DEVICETableAdapter.Connection = glCNN : AnA_BRANDTableAdapter.Connection = glCNN : AnA_REMOTE_COMMANDTableAdapter.Connection = glCNN
                    AnA_COMMANDTableAdapter.Connection = glCNN : SelecteD_COMMANDTableAdapter.Connection = glCNN
                    SelecteD_COMMANDTableAdapter.DeleteALL() : AnA_COMMANDTableAdapter.UpdateDeselectAll(False)
                    SetPrjName()
                    ' glDbSaved is False because the new catalogue has not yet been copied out
                    ' with save-as.
                    glDbSaved = False
                    Return True
                Else
                    Return False
                End If

            Catch ex As Exception
                ERROUT = ex.Message
                Return False
            End Try
        Else
            ERROUT = ""
            Return False
        End If
    End Function
    ''' <summary>
    ''' Loads device types, brands and selected commands from the current connection into the
    ''' dataset. Any exception becomes False so callers can show their own message; remote controls
    ''' and commands are loaded later by the selection handlers.
    ''' </summary>
    Private Function OpenCurDB() As Boolean
        Try

            AnA_TYPE_DEVICETableAdapter.Fill(Me.TiTotalIRDataSet.ANA_TYPE_DEVICE)
            AnA_BRANDTableAdapter.Fill(Me.TiTotalIRDataSet.ANA_BRAND) : SelecteD_COMMANDTableAdapter.Fill(Me.TiTotalIRDataSet.SELECTED_COMMAND)

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Writes today's date in the current culture's short date format ("d") into status-bar panel
    ''' 2.
    ''' </summary>
    Public Sub ResetStatusBarInfo()
        UiStatusBar1.Panels(CByte(2)).Text = Today.ToString("d")

    End Sub
    ''' <summary>
    ''' Shows the working file in status panel 1 as "File:" followed by the full path held in
    ''' glFileWork.
    ''' </summary>
    Public Sub SetPrjName()

        UiStatusBar1.Panels(CByte(1)).Text = "File:" & glFileWork

    End Sub

#End Region
#Region "Comandi Speciali"
    Private Sub salvaSELECT_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles salvaSELECT.Click

        ExportDataCommand()
    End Sub
    Private Sub cmdSelect4Seq_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles cmdSelect4Seq.Click
        SelectCMD4SteroControl()
    End Sub
    ''' <summary>
    ''' Errors are skipped line by line. With no ports, Items(0) fails and no port is
    ''' left selected.
    ''' </summary>
    Private Sub RefreshCom_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles RefreshCom.Click
        On Error Resume Next
        Dim comNB As Integer
        Dim locstr As String
        Dim comportobj As Janus.Windows.EditControls.UIComboBox = comport1.Control

        comportobj.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        comportobj.Items.Clear()        'Clear previous items '
        comportobj.SelectedItem = Nothing
        For Each locstr In My.Computer.Ports.SerialPortNames
            ' A name such as "com4" is upper-cased and stripped of COM, so the item shows "com4"
            ' with value 4, the number the ComPort setting stores.
            comNB = CInt(Replace(UCase(locstr), "COM", ""))       'Remove COM'
            comportobj.Items.Add(locstr, comNB)

            ' The item matching the saved port is selected as it is added.
            If comNB = ModGen.glCommPort Then comportobj.SelectedItem = comportobj.Items(comportobj.Items.Count - 1)
        Next
        If comportobj.SelectedItem Is Nothing Then
            ' When the saved port is not listed, the first item in the list is chosen.
            comportobj.SelectedItem = comportobj.Items(0)

        End If

    End Sub
#End Region


    ''' <summary>
    ''' Turns on editing in the brand grid, root and first child table, for the current row, and
    ''' clears the focus colours so the edited text shows normally. UpdateData or a brand selection
    ''' change locks the grid again.
    ''' </summary>
    Private Sub rinominaMarche2_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles rinominaMarche2.Click
        If IsNothing(grdBrand.CurrentRow) Then Exit Sub
        grdBrand.RootTable.AllowEdit = InheritableBoolean.True
        grdBrand.RootTable.ChildTables(0).AllowEdit = InheritableBoolean.True
        grdBrand.CurrentRow.BeginEdit()

        grdBrand.FocusCellFormatStyle.BackColor = Color.Empty
        grdBrand.FocusCellFormatStyle.ForeColor = Color.Empty
        grdBrand.FocusCellFormatStyle.FontBold = Janus.Windows.GridEX.TriState.True
        grdBrand.SelectCurrentCellText()


    End Sub

    ''' <summary>
    ''' UpdateData resets AllowEdit only on grdBrand, so this grid stays editable after the rename.
    ''' </summary>
    Private Sub rinominaTLC_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles rinominaTLC.Click
        If IsNothing(grdRemoteCommand.CurrentRow) Then Exit Sub
        grdRemoteCommand.RootTable.AllowEdit = InheritableBoolean.True

        grdRemoteCommand.CurrentRow.BeginEdit()


    End Sub

    ''' <summary>
    ''' As with the remote-control grid, AllowEdit stays True on grdCommand after the edit ends.
    ''' </summary>
    Private Sub rinominaCMDDISP_Click(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles rinominaCMDDISP.Click
        If IsNothing(grdCommand.CurrentRow) Then Exit Sub
        grdCommand.RootTable.AllowEdit = InheritableBoolean.True

        grdCommand.CurrentRow.BeginEdit()

    End Sub

    ''' <summary>
    ''' Writes pending dataset edits for the four catalogue tables through their adapters, then
    ''' relocks the brand grid, runs UpdateALLData, reloads SELECTED_COMMAND and marks the file as
    ''' changed. It runs after a record update in any of the three grids.
    ''' </summary>
    Private Sub UpdateData()
        ' GetChanges returns Nothing when a table has no added, changed or deleted rows, so Update
        ' runs only for tables with pending edits.
        Dim dtChanges As DataTable = Me.TiTotalIRDataSet.ANA_TYPE_DEVICE.GetChanges
        If Not (dtChanges Is Nothing) Then
            If dtChanges.Rows.Count > 0 Then AnA_TYPE_DEVICETableAdapter.Update(Me.TiTotalIRDataSet.ANA_TYPE_DEVICE)
        End If
        dtChanges = Me.TiTotalIRDataSet.ANA_BRAND.GetChanges
        If Not (dtChanges Is Nothing) Then
            If dtChanges.Rows.Count > 0 Then AnA_BRANDTableAdapter.Update(Me.TiTotalIRDataSet.ANA_BRAND)
        End If
        dtChanges = Me.TiTotalIRDataSet.ANA_REMOTE_COMMAND.GetChanges
        If Not (dtChanges Is Nothing) Then
            If dtChanges.Rows.Count > 0 Then AnA_REMOTE_COMMANDTableAdapter.Update(Me.TiTotalIRDataSet.ANA_REMOTE_COMMAND)
        End If
        dtChanges = Me.TiTotalIRDataSet.ANA_COMMAND.GetChanges
        If Not (dtChanges Is Nothing) Then
            If dtChanges.Rows.Count > 0 Then AnA_COMMANDTableAdapter.Update(Me.TiTotalIRDataSet.ANA_COMMAND)
        End If


        grdBrand.RootTable.AllowEdit = InheritableBoolean.False

        grdBrand.RootTable.ChildTables(0).AllowEdit = InheritableBoolean.False

        grdBrand.FocusCellFormatStyle.BackColor = glColorBckBrand
        grdBrand.FocusCellFormatStyle.ForeColor = glColorforeBrand
        grdBrand.FocusCellFormatStyle.FontBold = Janus.Windows.GridEX.TriState.True

        ' UpdateALLData runs after the catalogue tables are saved and before the refill, so the
        ' selected-command grid shows what it leaves in SELECTED_COMMAND.
        SelecteD_COMMANDTableAdapter.UpdateALLData()
        SelecteD_COMMANDTableAdapter.Fill(Me.TiTotalIRDataSet.SELECTED_COMMAND)

        glDbSaved = False


    End Sub

    ''' <summary>
    ''' Sets each record row's check box from its SELECTED column, so checked rows are the selected
    ''' commands. If the cell cannot be compared with False, the check state is left as the grid set
    ''' it.
    ''' </summary>
    Private Sub grdCommand_LoadingRow(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles grdCommand.LoadingRow
        If e.Row.RowType = RowType.Record Then
            Try

                If e.Row.Cells("SELECTED").Value = False Then
                    e.Row.CheckState = RowCheckState.Unchecked

                Else
                    e.Row.CheckState = RowCheckState.Checked

                End If
            Catch ex As Exception

            End Try

        End If

    End Sub
    Private Sub grdCommand_RecordUpdated(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdCommand.RecordUpdated
        UpdateData()
    End Sub
    Private Sub grdRemoteCommand_RecordUpdated(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdRemoteCommand.RecordUpdated
        UpdateData()
    End Sub
    Private Sub grdBrand_RecordUpdated(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdBrand.RecordUpdated
        UpdateData()
    End Sub

    ''' <summary>
    ''' Acts only on check changes made with the mouse, so check states set while rows load do not
    ''' write to the database.
    ''' </summary>
    Private Sub grdCommand_RowCheckStateChanged(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowCheckStateChangeEventArgs) Handles grdCommand.RowCheckStateChanged

        Try
            If e.ChangeType = CheckStateChangeType.ByMouse Then

                Dim ID_COMMAND As Guid = DirectCast(e.Row.Cells("ID_COMMAND").Value, Guid)

                If e.CheckState = RowCheckState.Checked Then

                    ' Deleting before inserting keeps a command from appearing twice in
                    ' SELECTED_COMMAND when it is checked again.
                    SelecteD_COMMANDTableAdapter.DeleteSELECT_COMMAND(ID_COMMAND)
                    SelecteD_COMMANDTableAdapter.InsertSELECT_COMMAND(ID_COMMAND)
                    AnA_COMMANDTableAdapter.UpdateSelected(True, ID_COMMAND)

                    SelecteD_COMMANDTableAdapter.UpdateALLData()
                    ' The SELECTED cell is set directly only while the grid is not in edit mode.
                    If grdCommand.EditMode = Janus.Windows.GridEX.EditMode.NoEdit Then

                        grdCommand.CurrentRow.Cells("SELECTED").Value = True

                    End If

                Else

                    SelecteD_COMMANDTableAdapter.DeleteSELECT_COMMAND(ID_COMMAND)
                    AnA_COMMANDTableAdapter.UpdateSelected(False, ID_COMMAND)
                    If grdCommand.EditMode = Janus.Windows.GridEX.EditMode.NoEdit Then

                        grdCommand.CurrentRow.Cells("SELECTED").Value = False

                    End If


                End If
                ' SELECTED_COMMAND and the commands of the remote held in glID_REMOTE_COMMAND are
                ' refilled from the database, then Find moves the current row back to the command
                ' just toggled.
                SelecteD_COMMANDTableAdapter.Fill(Me.TiTotalIRDataSet.SELECTED_COMMAND)
                AnA_COMMANDTableAdapter.FillByID_REMOTE_COMMAND(Me.TiTotalIRDataSet.ANA_COMMAND, ModGen.glID_REMOTE_COMMAND)

                grdCommand.Find(grdCommand.RootTable.Columns("ID_COMMAND"), Janus.Windows.GridEX.ConditionOperator.Equal, ID_COMMAND, -1, -1)
                glDbSaved = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.WARNING)
        End Try
    End Sub

    ''' <summary>
    ''' In IRRead mode a new check is cancelled once the selected count reaches glMaxSelectedCMD.
    ''' For example, with a limit of 16 and 16 already selected, the 17th check is refused with a
    ''' warning; a limit of 0 or less means no limit, and unchecking is never blocked.
    ''' </summary>
    Private Sub grdCommand_RowCheckStateChanging(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowCheckStateChangingEventArgs) Handles grdCommand.RowCheckStateChanging
        If OperatingMode = enModeType.IRRead AndAlso e.CheckState = RowCheckState.Checked Then
            Dim selcMD As Integer = SelecteD_COMMANDTableAdapter.GetNumSelectedCmd
            If selcMD >= glMaxSelectedCMD And glMaxSelectedCMD > 0 Then
                e.Cancel = True
                selcMD = MsgBox(My.Resources.MAXSELECTEDCMD, MsgBoxStyle.Exclamation, My.Resources.WARNING)
            End If
        End If
    End Sub

End Class
