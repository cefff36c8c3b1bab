' Sets up the control's startup state, its language switching and the exchange of selected IR
' commands with a host. PresetApp reads the COM port and protocol timeout from configuration,
' fills the port combo and creates the IRManager. It then opens or closes panels and commands
' according to mvar_OperatingMode. MakeLAngMenu builds one language command per satellite resource
' folder; clicking one runs ChangeLangEvent, which switches the UI culture and calls ReloadRes to
' reapply localized resources through SetResourceValue and restore the mode's panel layout.
' Validate_SignDB checks and rewrites the ANA_DB signature row of a SQLite file, and the public
' selection methods read or replace the SELECTED_COMMAND table.
Imports System.Globalization

Partial Public Class frmMain
    Inherits System.Windows.Forms.UserControl

    Private Sub PresetApp()
        ' Any failing step is skipped and execution continues with the next line, so a missing
        ' setting or an empty port list does not abort startup.
        On Error Resume Next
        Dim starg As String
        Dim ncomport As Integer
        Dim comName As String
        starg = ReadKeyConfig("ComPort")
        ' A missing ComPort setting falls back to "1", and a stored 0 is then mapped to port 1 as
        ' well.
        If starg = "" Then
            starg = "1"
        End If
        glCommPort = starg
        If glCommPort = 0 Then
            glCommPort = 1
        End If

        With comport1.Control

            .ComboStyle = ComboStyle.DropDownList
            .Items.Clear()
            For Each comName In My.Computer.Ports.SerialPortNames
                ' The port number is taken by stripping "COM" after upper-casing, so "com3"
                ' becomes 3; that number is the item's value and is compared with glCommPort.
                ncomport = Replace(UCase(comName), "COM", "")
                .Items.Add(comName, ncomport)
                If (ncomport = glCommPort) Then
                    ' The item just added is the last one, so the configured port is selected as
                    ' soon as it is listed.
                    .SelectedItem = .Items(.Items.Count - 1)
                End If
            Next
            glCNN = New Mono.Data.Sqlite.SqliteConnection
            ' If the configured port was not found among the system's ports, the first listed port
            ' is selected instead; with no ports at all, Items(0) fails and the error is skipped.
            If .SelectedItem Is Nothing Then .SelectedItem = .Items(0)
        End With

        ' The protocol timeout defaults to 25 when the setting is empty.
        starg = ReadKeyConfig("TIMEOUTPROTOCOLL")
        If starg <> "" Then
            glTimeOutComm = starg
        Else
            glTimeOutComm = 25
        End If
        ' Writing the timeout back stores the default of 25 in the configuration when none was
        ' set.
        SaveRegKey()
        ' IRManager must exist before the mode switch, because Preview sets its ObjectType and the
        ' end of this method sets its Log flag.
        IRManager = New GestIR.IRManager

        ' The operating mode decides which panels are opened or closed and which commands are
        ' visible; ReloadRes later reapplies the same panel states after a language change.
        Select Case mvar_OperatingMode
            Case eOperatingMode.Release '1
                ' Release closes the selection, project and stereo panels and hides the project,
                ' tool and stereo commands, leaving only the command grid without its Select and
                ' send columns.
                uiPnlSelect.Closed = True
                grdCommand.RootTable.Columns("Select").Visible = False
                grdCommand.RootTable.Columns("send").Visible = False
                uiPrj.Closed = True
                uiPNLStereo.Closed = True
                newStereoPrj.Visible = Janus.Windows.UI.InheritableBoolean.False
                apriStereoPrj.Visible = Janus.Windows.UI.InheritableBoolean.False
                saveStereoPrj.Visible = Janus.Windows.UI.InheritableBoolean.False
                cmdSelect4Seq.Visible = Janus.Windows.UI.InheritableBoolean.False
                tools.Visible = Janus.Windows.UI.InheritableBoolean.False
                cmdProgetto.Visible = Janus.Windows.UI.InheritableBoolean.False
                MakeVistaPath("")
            ' Development shows the selection and project panels, hides the header, main command
            ' bar and status bar, and relabels apri2 and save2 as import and export.
            Case eOperatingMode.Development   '2
                grdCommand.RootTable.Columns("send").Visible = False
                uiPnlSelect.Closed = False
                uiPrj.Closed = False
                uiPNLStereo.Closed = True
                newStereoPrj.Visible = Janus.Windows.UI.InheritableBoolean.False
                apriStereoPrj.Visible = Janus.Windows.UI.InheritableBoolean.False
                saveStereoPrj.Visible = Janus.Windows.UI.InheritableBoolean.False
                uiHeader.Closed = True
                UiCommandBar1.Visible = False
                UiStatusBar1.Visible = False
                salvaSELECT.Visible = Janus.Windows.UI.InheritableBoolean.False
                new3.Visible = Janus.Windows.UI.InheritableBoolean.True
                apri2.Visible = Janus.Windows.UI.InheritableBoolean.True
                apri2.Text = My.Resources.IMPORT
                Separator3.Visible = Janus.Windows.UI.InheritableBoolean.True
                save2.Visible = Janus.Windows.UI.InheritableBoolean.True
                save2.Text = My.Resources.EXPORT
                Separator4.Visible = Janus.Windows.UI.InheritableBoolean.True
                cmdSelect4Seq.Visible = Janus.Windows.UI.InheritableBoolean.False
                tools.Visible = Janus.Windows.UI.InheritableBoolean.False
                cmdProgetto.Visible = Janus.Windows.UI.InheritableBoolean.False
                lang.Visible = Janus.Windows.UI.InheritableBoolean.False
                MakeVistaPath(glFolderName)
                ' The saved UI culture is restored before ReloadRes, so resources are applied in
                ' that language.
                GetUICulture()
                ReloadRes()
            ' Preview opens the project and stereo panels and starts with a new stereo command
            ' object that is already flagged as saved.
            Case eOperatingMode.Preview '4
                grdCommand.RootTable.Columns("send").Visible = False
                grdCommand.RootTable.Columns("Select").Visible = False
                newStereoPrj.Visible = Janus.Windows.UI.InheritableBoolean.True
                apriStereoPrj.Visible = Janus.Windows.UI.InheritableBoolean.True
                saveStereoPrj.Visible = Janus.Windows.UI.InheritableBoolean.True
                uiPnlSelect.Closed = True
                uiPrj.Closed = False
                uiPNLStereo.Closed = False
                glStereoCommand = New cStereoCommand
                glStereoCommand.Saved = True
                ' In Preview the IRManager works on stereo commands rather than the default object
                ' type.
                IRManager.ObjectType = GestIR._IRManager.eIRObject.tStereoCommand

                ' These fixed widths are repeated in ReloadRes, because reapplying resources there
                ' comes before the layout is restored.
                uiPNLStereo.Width = 320
                uiPrj.Width = 315
                grdEventStereo.RootTable.Columns(4).Width = 144
                updfrw.Visible = Janus.Windows.UI.InheritableBoolean.True
                cmdSelect4Seq.Visible = Janus.Windows.UI.InheritableBoolean.True
                MakeVistaPath("")
        End Select
        ' IRManager logging follows the global glLog flag.
        If glLog Then
            IRManager.Log = True
        Else
            IRManager.Log = False
        End If

    End Sub
    Private Sub SaveRegKey()
        ' Only the timeout is persisted here; the COM port setting is read but not written back.
        WriteKeyConfig("TIMEOUTPROTOCOLL", glTimeOutComm)

    End Sub
    ''' <summary>
    ''' Returns True only when the file gets (re)signed, i.e. it already carried this assembly's key
    ''' or ForceSign was set. Other failures return False and put a message in ERROUT.
    ''' </summary>
    Private Function Validate_SignDB(ByVal File2Sign As String, ByVal ForceSign As Boolean, ByRef ERROUT As String) As Boolean
        ' Every error jumps to ERR_SIGN. Whether ERROUT gets the "not a valid file" message or the
        ' "not a database" message depends on NOFile_OK being set before the error.
        On Error GoTo ERR_SIGN
        Dim oCNN As New Mono.Data.Sqlite.SqliteConnection
        Dim riga As TiTotalIRDataSet.ANA_DBRow
        Dim Key_OK As Boolean
        Dim NOFile_OK As Boolean
        Dim Key2Write As Boolean


        ' File2Sign is opened as a SQLite version 3 database; a file that cannot be opened lands
        ' in ERR_SIGN with NOFile_OK still False.
        oCNN.ConnectionString = "Data Source=" & File2Sign & ";Version=3"
        oCNN.Open()
        ' The table adapter is pointed at this file's connection, so the following Fill, GetData,
        ' DeleteAll and Insert all act on File2Sign.
        Me.AnA_DBTableAdapter.Connection = oCNN
        Me.AnA_DBTableAdapter.Fill(Me.TiTotalIRDataSet.ANA_DB)
        Dim p As New TiTotalIRDataSet.ANA_DBDataTable
        ' GetData returns a fresh table, which replaces the instance created on the line before
        ' and is the one scanned for the key.
        p = Me.AnA_DBTableAdapter.GetData()

        For Each riga In p.Rows
            ' KEY is compared case-insensitively with the executing assembly's name, so a KEY of
            ' "abc" matches an assembly named "ABC".
            If UCase(riga.KEY) = UCase(Reflection.Assembly.GetExecutingAssembly().GetName().Name.ToString) Then
                Key_OK = True
                Exit For
            End If
        Next
        If Key_OK = True Or ForceSign = True Then
            ' The existing rows are deleted before the insert, so the new signature row, holding
            ' the assembly name and its major, minor and revision numbers, replaces any earlier
            ' ones.
            Me.AnA_DBTableAdapter.DeleteAll()
            Me.AnA_DBTableAdapter.Insert(Reflection.Assembly.GetExecutingAssembly().GetName().Name.ToString, _
                                         Reflection.Assembly.GetExecutingAssembly().GetName().Version.Major, _
                                         Reflection.Assembly.GetExecutingAssembly().GetName().Version.Minor, _
                                         Reflection.Assembly.GetExecutingAssembly().GetName().Version.Revision)
            Key2Write = True
            ' Skips the error block, leaving ERROUT untouched on success.
            GoTo END_FUNC
        End If

        ' Reached only when the key was not found and ForceSign is False. The custom error 10001
        ' carries the resource message into ERR_SIGN with NOFile_OK set, so that message becomes
        ' ERROUT.
        If ForceSign = False Then
            NOFile_OK = True 'File non svuotato
            Err.Raise(10001, , My.Resources.ERR_NOTFILEOK)
        End If
ERR_SIGN:
        If NOFile_OK = True Then
            ERROUT = Err.Description
        Else
            ERROUT = My.Resources.ERRNOTDB
        End If
' Both the success path and the error path end here, so the connection is closed in either case.
END_FUNC:
        oCNN.Close()
        oCNN = Nothing
        Return Key2Write
    End Function

    ''' <summary>
    ''' Each direct subfolder of the assembly's directory that holds a
    ''' "&lt;AssemblyName&gt;.resources.dll" satellite file becomes a language command. The folder
    ''' name serves as culture name, key suffix and Tag.
    ''' </summary>
    Private Sub MakeLAngMenu()
        ' Errors are skipped, for example a folder whose name is not a culture name, and the scan
        ' goes on with the next file or folder.
        On Error Resume Next
        Dim DI As IO.DirectoryInfo
        Dim filearray() As String
        Dim filecss As String
        Dim dircss As String
        Dim cmd As Janus.Windows.UI.CommandBars.UICommand
        Dim ciFound As CultureInfo
        Dim inst As String = IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location)
        For Each fla As String In IO.Directory.GetDirectories(inst)
            filearray = System.IO.Directory.GetFiles(fla)

            For Each file As String In filearray
                filecss = file
                ' The file name match is case-insensitive.
                If UCase(IO.Path.GetFileName(filecss)) = UCase(My.Application.Info.AssemblyName & ".resources.dll") Then
                    dircss = fla
                    DI = New System.IO.DirectoryInfo(dircss)
                    cmd = New Janus.Windows.UI.CommandBars.UICommand
                    cmd.Key = "LANG_" & DI.Name
                    ' Passing False ignores the user's regional overrides, so NativeName shows the
                    ' culture's own default name.
                    ciFound = New CultureInfo(DI.Name, False)
                    cmd.Text = ciFound.NativeName
                    cmd.Tag = DI.Name
                    ' The command whose folder matches the current UI culture starts checked. An
                    ' exact name match is needed: "it-IT" does not match a folder named "it".
                    If UCase(My.Application.UICulture.ToString) = UCase(DI.Name) Then
                        cmd.Checked = Janus.Windows.UI.InheritableBoolean.True
                    End If
                    ' Every language command shares ChangeLangEvent, which reads the culture from
                    ' the command's Tag.
                    AddHandler cmd.Click, AddressOf ChangeLangEvent

                    lang.Commands.Add(cmd)
                End If


            Next
        Next
    End Sub
    Private Sub ChangeLangEvent(ByVal sender As Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs)
        ' Clicking the language that is already checked does nothing, which avoids a needless
        ' resource reload.
        If lang.Commands(e.Command.Key.ToString).Checked = Janus.Windows.UI.InheritableBoolean.False Then
            On Error Resume Next

            Dim dirname As String = e.Command.Tag.ToString
            Dim ucm As Janus.Windows.UI.CommandBars.UICommand

            ' If the folder name is rejected as a culture, the UI falls back to "EN"; the error is
            ' only detected because Resume Next is active from the line above.
            My.Application.ChangeUICulture(dirname)
            If Err.Number Then
                dirname = "EN"
                My.Application.ChangeUICulture(dirname)
            End If
            ' The check mark moves to the clicked command and is cleared on all others, keeping
            ' exactly one language checked in the menu.
            For Each ucm In lang.Commands
                If ucm.Key = e.Command.Key Then
                    ucm.Checked = Janus.Windows.UI.InheritableBoolean.True
                Else
                    ucm.Checked = Janus.Windows.UI.InheritableBoolean.False
                End If
            Next
            ReloadRes()
        End If
    End Sub
    ''' <summary>
    ''' Layout is suspended while the culture is set, resources are reapplied and the mode's panel
    ''' layout is restored. Resume Next makes sure ResumeLayout is still reached if a step fails.
    ''' </summary>
    Private Sub ReloadRes()
        On Error Resume Next
        Me.SuspendLayout()
        SetUICulture()
        SetResourceValue()

        Select Case mvar_OperatingMode
            Case eOperatingMode.Preview
                ' In Preview the first stereo tree node is reselected and its configuration
                ' reloaded into the grid. With an empty tree, Nodes(0) fails and these steps are
                ' skipped.
                TWStereo.SelectedNode = TWStereo.Nodes(0)
                LoadGRDStereoConfig(TWStereo.SelectedNode.Name)
                grdEventStereo.Row = 0

                ' Panel widths are set again after resources were reapplied, matching the values
                ' PresetApp uses.
                uiPNLStereo.Width = 320
                uiPrj.Width = 315
                uiPnlSelect.Closed = True
                uiPrj.Closed = False
                uiPNLStereo.Closed = False
            ' Development and Release reopen or close the same panels that PresetApp set for them.
            Case eOperatingMode.Development
                uiPnlSelect.Closed = False
                uiPrj.Closed = False
                uiPNLStereo.Closed = True
            Case eOperatingMode.Release
                uiPNLStereo.Closed = True
                uiPnlSelect.Closed = True
        End Select
        InitRes()
        Me.ResumeLayout()
    End Sub
    Private Sub SetResourceValue()
        ' The resource manager reads frmMain's resources for the current UI culture. Each
        ' ApplyResources call copies the entries stored under that name onto the given control or
        ' command.
        Dim oResource As New ComponentModel.ComponentResourceManager(GetType(frmMain))

        oResource.ApplyResources(labelcomport2, "labelcomport2")
        oResource.ApplyResources(LeftRebar7, "LeftRebar7")
        oResource.ApplyResources(RightRebar7, "RightRebar7")

        ' newdbheader is set from its own key here and again from "new2" further down; the later
        ' call overrides whatever properties both keys contain.
        oResource.ApplyResources(newdbheader, "newdbheader")
        oResource.ApplyResources(uiPrj, "uiPrj")
        oResource.ApplyResources(UiGroupBox1, "UiGroupBox1")
        oResource.ApplyResources(Label1, "Label1")
        oResource.ApplyResources(BottomRebar8, "BottomRebar8")
        oResource.ApplyResources(UiCommandBar10, "UiCommandBar10")
        oResource.ApplyResources(new7, "new7")
        oResource.ApplyResources(file3, "file3")
        oResource.ApplyResources(new8, "new8")
        oResource.ApplyResources(tools3, "tools3")
        oResource.ApplyResources(lang3, "lang3")
        oResource.ApplyResources(info3, "info3")

        oResource.ApplyResources(apri6, "apri6")
        oResource.ApplyResources(save6, "save6")
        oResource.ApplyResources(saveas5, "saveas5")
        oResource.ApplyResources(esci5, "esci5")
        oResource.ApplyResources(connetti7, "connetti7")
        oResource.ApplyResources(updfrw7, "updfrw7")
        oResource.ApplyResources(about5, "about5")


        oResource.ApplyResources(labelcomport4, "labelcomport4")
        oResource.ApplyResources(LeftRebar8, "LeftRebar8")
        oResource.ApplyResources(RightRebar8, "RightRebar8")
        oResource.ApplyResources(TopRebar7, "TopRebar7")

        oResource.ApplyResources(newStereoPrj, "newStereoPrj")
        oResource.ApplyResources(dwnctrl, "dwnctrl")
        oResource.ApplyResources(cmdDB, "cmdDB")
        oResource.ApplyResources(uiPNLEventi, "uiPNLEventi")
        oResource.ApplyResources(TWStereo, "TWStereo")
        oResource.ApplyResources(TopRebar8, "TopRebar8")
        oResource.ApplyResources(UiCommandBar8, "UiCommandBar8")
        oResource.ApplyResources(BottomRebar9, "BottomRebar9")
        oResource.ApplyResources(cmdTestEventi, "cmdTestEventi")
        oResource.ApplyResources(dwnconfig, "dwnconfig")
        oResource.ApplyResources(LeftRebar9, "LeftRebar9")
        oResource.ApplyResources(RightRebar9, "RightRebar9")
        oResource.ApplyResources(uiPNLCMDEventi, "uiPNLCMDEventi")
        oResource.ApplyResources(grdEventStereo, "grdEventStereo")

        oResource.ApplyResources(grdStereoDescri, "grdStereoDescri")
        oResource.ApplyResources(TopRebar9, "TopRebar9")
        oResource.ApplyResources(UiCommandBar11, "UiCommandBar11")
        oResource.ApplyResources(BottomRebar10, "BottomRebar10")
        oResource.ApplyResources(cmdDeleteCMDStereo, "cmdDeleteCMDStereo")
        oResource.ApplyResources(LeftRebar10, "LeftRebar10")
        oResource.ApplyResources(RightRebar10, "RightRebar10")

        oResource.ApplyResources(uiPnlSelect, "uiPnlSelect")
        oResource.ApplyResources(grdSelectedCommand, "grdSelectedCommand")
        oResource.ApplyResources(TopRebar5, "TopRebar5")
        oResource.ApplyResources(UiCommandBar7, "UiCommandBar7")
        oResource.ApplyResources(BottomRebar6, "BottomRebar6")
        oResource.ApplyResources(salvaSELECT, "salvaSELECT")
        oResource.ApplyResources(LeftRebar6, "LeftRebar6")
        oResource.ApplyResources(RightRebar6, "RightRebar6")
        oResource.ApplyResources(Button1, "Button1")

        oResource.ApplyResources(uiPnlMarche, "uiPnlMarche")
        oResource.ApplyResources(grdBrand, "grdBrand")


        oResource.ApplyResources(TopRebar2, "TopRebar2")
        oResource.ApplyResources(UiCommandBar3, "UiCommandBar3")
        oResource.ApplyResources(BottomRebar3, "BottomRebar3")

        oResource.ApplyResources(nuovoMarche, "nuovoMarche")
        oResource.ApplyResources(eliminaMarche2, "eliminaMarche2")
        oResource.ApplyResources(rinominaMarche2, "rinominaMarche2")
        oResource.ApplyResources(importaMarche2, "importaMarche2")
        oResource.ApplyResources(esportaMarche2, "esportaMarche2")
        oResource.ApplyResources(LeftRebar3, "LeftRebar3")
        oResource.ApplyResources(RightRebar3, "RightRebar3")

        oResource.ApplyResources(uiPnlTelecomandi, "uiPnlTelecomandi")
        oResource.ApplyResources(grdRemoteCommand, "grdRemoteCommand")

        oResource.ApplyResources(TopRebar3, "TopRebar3")
        oResource.ApplyResources(UiCommandBar5, "UiCommandBar5")
        oResource.ApplyResources(BottomRebar4, "BottomRebar4")

        oResource.ApplyResources(nuovoTLC, "nuovoTLC")
        oResource.ApplyResources(rinominaTLC, "rinominaTLC")
        oResource.ApplyResources(eliminaTLC, "eliminaTLC")
        oResource.ApplyResources(reacq, "reacq")
        oResource.ApplyResources(LeftRebar4, "LeftRebar4")
        oResource.ApplyResources(RightRebar4, "RightRebar4")

        oResource.ApplyResources(unPnlComandi, "unPnlComandi")
        oResource.ApplyResources(grdCommand, "grdCommand")

        oResource.ApplyResources(TopRebar4, "TopRebar4")
        oResource.ApplyResources(UiCommandBar6, "UiCommandBar6")
        oResource.ApplyResources(BottomRebar5, "BottomRebar5")
        oResource.ApplyResources(nuovoCMDDISP, "nuovoCMDDISP")
        oResource.ApplyResources(eliminaCMDDISP, "eliminaCMDDISP")
        oResource.ApplyResources(rinominaCMDDISP, "rinominaCMDDISP")
        oResource.ApplyResources(cmdSelect4Seq, "cmdSelect4Seq")
        oResource.ApplyResources(LeftRebar5, "LeftRebar5")
        oResource.ApplyResources(RightRebar5, "RightRebar5")
        oResource.ApplyResources(cmdSelect4Seq1, "cmdSelect4Seq1")


        oResource.ApplyResources(BottomRebar1, "BottomRebar1")
        oResource.ApplyResources(UiCommandBar1, "UiCommandBar1")
        oResource.ApplyResources(UiCommandBar2, "UiCommandBar2")

        oResource.ApplyResources(new3, "new3")
        oResource.ApplyResources(updfrw2, "updfrw2")
        oResource.ApplyResources(new2, "new2")
        oResource.ApplyResources(file, "file")
        oResource.ApplyResources(new4, "new4")
        oResource.ApplyResources(tools, "tools")
        oResource.ApplyResources(lang, "lang")
        oResource.ApplyResources(info, "info")

        oResource.ApplyResources(apri, "apri")
        oResource.ApplyResources(save, "save")
        oResource.ApplyResources(saveas, "saveas")
        oResource.ApplyResources(esci, "esci")
        oResource.ApplyResources(connetti, "connetti")
        oResource.ApplyResources(updfrw, "updfrw")

        oResource.ApplyResources(about, "about")
        oResource.ApplyResources(labelcomport, "labelcomport")

        oResource.ApplyResources(cmdProgetto, "cmdProgetto")

        oResource.ApplyResources(newPRJ1, "newPRJ1")
        oResource.ApplyResources(OpenPRJ1, "OpenPRJ1")
        oResource.ApplyResources(SavePrj1, "SavePrj1")
        oResource.ApplyResources(newPRJ, "newPRJ")
        oResource.ApplyResources(OpenPRJ, "OpenPRJ")
        oResource.ApplyResources(SavePrj2, "SavePrj2")
        oResource.ApplyResources(DwnPRJ, "DwnPRJ")
        oResource.ApplyResources(TestPRJ, "TestPRJ")
        oResource.ApplyResources(langITA, "langITA")
        oResource.ApplyResources(RefreshCom, "RefreshCom")
        oResource.ApplyResources(LeftRebar1, "LeftRebar1")
        oResource.ApplyResources(UiStatusBar1, "UiStatusBar1")


        oResource.ApplyResources(uiPnlTLC, "uiPnlTLC")
        oResource.ApplyResources(LeftRebar2, "LeftRebar2")
        oResource.ApplyResources(RightRebar2, "RightRebar2")
        oResource.ApplyResources(BottomRebar2, "BottomRebar2")
        oResource.ApplyResources(UiCommandBar4, "UiCommandBar4")
        oResource.ApplyResources(nuovo, "nuovo")
        oResource.ApplyResources(eliminaMarche, "eliminaMarche")
        oResource.ApplyResources(rinominaMarche, "rinominaMarche")
        oResource.ApplyResources(importaMarche, "importaMarche")
        oResource.ApplyResources(esportaMarche, "esportaMarche")


        oResource.ApplyResources(uiPanel1, "uiPanel1")
        oResource.ApplyResources(uiPanel1Container, "uiPanel1Container")


        oResource.ApplyResources(uiPanel2, "uiPanel2")
        oResource.ApplyResources(uiPanel2Container, "uiPanel2Container")

        ' The database header commands take the resources of the new, open and save commands, so
        ' they show the same localized texts.
        oResource.ApplyResources(newdbheader, "new2")
        oResource.ApplyResources(apridbheader, "apri")
        oResource.ApplyResources(savedbheader, "save")

        oResource.ApplyResources(uiDB, "uiDB")

    End Sub
    ''' <summary>
    ''' Reads SELECTED_COMMAND into a separate table rather than the form's dataset and returns its
    ''' row count. Any exception, such as an unreachable database, yields 0.
    ''' </summary>
    Public Function GetNumCommandSelected() As Integer
        Dim dt As New TiTotalIRDataSet.SELECTED_COMMANDDataTable
        Try
            SelecteD_COMMANDTableAdapter.Fill(dt)
            If dt.Rows.Count > 0 Then
                Return dt.Rows.Count
            Else
                Return 0
            End If
        Catch ex As Exception
            Return 0
        End Try
    End Function
    Public Sub GetIrCommandSelected()
        ExportDataCommand()
    End Sub
    ''' <summary>
    ''' Makes the given commands (a host's, as GetIrCommandSelected handed them) the selection:
    ''' the catalogue's own commands among them are checked, the others kept as imported.
    ''' </summary>
    Public Sub SetIrCommandSelected(ByVal IRCmdCollection As Collection)
        ' The old selection is cleared and every catalogue command deselected first, so the host's
        ' collection replaces the selection rather than adding to it.
        SelecteD_COMMANDTableAdapter.DeleteALL()
        AnA_COMMANDTableAdapter.UpdateDeselectAll(False)
        For Each Irc As IRCommand In IRCmdCollection
            ' Each command is stored with all its fields and False as the last argument.
            SelecteD_COMMANDTableAdapter.InsertImportData(Irc.CLID, Irc.Name, Irc.Model, Irc.Brand, Irc.Typology, Irc.Herader, Irc.Data, Irc.Freq, Irc.Duty, False)
        Next
        AnA_COMMANDTableAdapter.Select4Import(True)
        ' Reloads the form's SELECTED_COMMAND table so it reflects the rows just written.
        SelecteD_COMMANDTableAdapter.Fill(Me.TiTotalIRDataSet.SELECTED_COMMAND)
    End Sub
End Class
