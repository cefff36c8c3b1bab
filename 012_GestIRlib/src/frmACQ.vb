' Drives a step-by-step dialog that collects a model name and a description, then talks to an
' infrared controller through IRManager to capture a carrier frequency and one or more command
' signals into myCMDs. Navigation buttons call NextStep or step back, and both end in SetStep,
' which shows the panel for lcCurStep and, on step 2, runs one pass of a sub-step machine held in
' lcCurSupStep. InitForm must run before the dialog is used, to reset myCMDs and the step counter.
' The port is opened lazily by InitComm at the first device exchange and closed by CleanUpComm
' after failed requests and when the form is disposed. Callers read the outcome from lcAction,
' myCMDs, Freq and Duty once the dialog closes.
Imports GestIR

Public Class frmACQ

    '---------------------------------------------------------------------------------
    '   Wizard used for connecting to the controller and for acquiring commands.
    '---------------------------------------------------------------------------------


    Public lcCurStep As Integer
    ''' <summary>
    ''' Sub-step inside step 2. Values 0 and 1 acquire the frequency, 2 asks for a command name and
    ''' 3 captures the signal. SetStep resets it to 0 whenever the current step is not 2.
    ''' </summary>
    Private lcCurSupStep As Integer
    ''' <summary>
    ''' Set once the frequency has been captured. NextStep then starts step 2 at sub-step 2, so the
    ''' device is not asked for the frequency again.
    ''' </summary>
    Private lcfreQOk As Boolean


    '---------------------------------------------------------------------------------
    '   Typed variable
    '---------------------------------------------------------------------------------
    Public Structure TLC_CMD
        ''' <summary>
        ''' Copied from txtCommandName when the signal is captured.
        ''' </summary>
        Public Name As String
        ''' <summary>
        ''' Filled by IRManager.MakeMap, then bytes 12 and 13 are overwritten with Freq and Duty
        ''' when those are not negative.
        ''' </summary>
        Public ParamData() As Byte
        Public RowData() As Byte
        ''' <summary>
        ''' Set True only after MakeMap succeeds. An entry whose MakeMap failed stays in myCMDs with
        ''' Valid False, so readers must check it.
        ''' </summary>
        Public Valid As Boolean
    End Structure
    '---------------------------------------------------------------------------------
    '   Enumeration
    '---------------------------------------------------------------------------------
    Public Enum enActionWizard
        ''' <summary>
        ''' Takes the default path: the firmware version is checked only in sub-step 1, not again
        ''' before signal capture.
        ''' </summary>
        NewTLC = 1
        ''' <summary>
        ''' In sub-step 3 the firmware version is requested and validated again before each signal
        ''' capture.
        ''' </summary>
        NewCommand = 2
        ''' <summary>
        ''' The frequency sub-step re-reads the parameter block into Freq and Duty, and then the
        ''' dialog closes without capturing any command.
        ''' </summary>
        NewReACQ = 3
    End Enum

    '---------------------------------------------------------------------------------
    '   Public variables
    '---------------------------------------------------------------------------------
    Public myCMDs() As TLC_CMD

    ''' <summary>
    ''' -1 means not yet known. Signal capture fills it from byte 12 of the parameter block only
    ''' while it is still -1, so the first value obtained, or one set by the caller, is applied to
    ''' every later command.
    ''' </summary>
    Public Freq As Integer = -1
    ''' <summary>
    ''' Same rule as Freq, using byte 13 of the parameter block.
    ''' </summary>
    Public Duty As Integer = -1

    ''' <summary>
    ''' When True, NextStep jumps from step 1 straight to sub-step 2, so no frequency is requested.
    ''' Prev is disabled on step 2, and after each captured command the wizard stays put and Cancel
    ''' is relabelled instead of moving on.
    ''' </summary>
    Public NoFreq As Boolean

    ''' <summary>
    ''' -1 when Prev is pressed on step 0. It is 0 for Cancel, Save and a completed re-acquisition.
    ''' DialogResult is OK in every case, so callers must read this value to tell the outcomes
    ''' apart.
    ''' </summary>
    Public lcAction As Long

    Public Mode As Integer

    ''' <summary>
    ''' Set True when the frequency is captured outside re-acquisition. It is never cleared in this
    ''' class.
    ''' </summary>
    Public AcqFreqOK As Boolean
    '---------------------------------------------------------------------------------
    '   Private variables
    '---------------------------------------------------------------------------------
    Private lcComOpen As Boolean
    ''' <summary>
    ''' NextStep clears this just before calling SetStep, and sub-step 1 sets it when re-acquisition
    ''' read the parameters. NextStep checks it right afterwards to decide whether to close.
    ''' </summary>
    Private lcReACQCompleted As Boolean
    ''' <summary>
    ''' Chooses between the new-TLC, new-command and re-acquisition flows in SetStep and NextStep.
    ''' </summary>
    Public ActionWizard As enActionWizard


    ''' <summary>
    ''' Opens the port only once. While lcComOpen is True it returns True without touching
    ''' IRManager, so glCommPort, glTimeOutComm and glLog are applied only at the first open or
    ''' after a failure path has cleared the flag. The baud rate is always 9600.
    ''' </summary>
    Private Function InitComm() As Boolean

        If Not lcComOpen Then
            IRManager.ComPort = glCommPort
            IRManager.BaudRate = enBaudRate.BR_9600
            ' timeout in sec
            IRManager.TimeOut = glTimeOutComm
            IRManager.Log = glLog
            If IRManager.OpenComm Then
                lcComOpen = True
                Return True
            Else
                lcComOpen = False
                Return False
            End If
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Returns True when nothing is open. It does not clear lcComOpen itself, which is why the
    ''' failure paths in SetStep reset the flag right after calling it, so the next InitComm reopens
    ''' the port.
    ''' </summary>
    Private Function CleanUpComm() As Boolean
        If lcComOpen Then
            If IRManager.CloseComm() Then
                Return True
            Else
                Return False
            End If
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Wraps IRManager.ReqVersion. The ByRef outputs are written only on CMD_OK, so on any other
    ''' answer the caller's variables keep their previous values.
    ''' </summary>
    Private Function AskDevVersion(ByRef VerFW As Integer, ByRef BuildFW As Integer) As enAnswer
        Dim lcverfw As Integer
        Dim lcbuildfw As Integer
        Dim lca As enAnswer

        lca = IRManager.ReqVersion(lcverfw, lcbuildfw)
        If lca = enAnswer.CMD_OK Then
            VerFW = lcverfw
            BuildFW = lcbuildfw
        End If
        AskDevVersion = lca
    End Function
    ''' <summary>
    ''' Brand-aware variant, used when mvar_OperatingMode is 4. As with AskDevVersion, the outputs
    ''' are written only on CMD_OK.
    ''' </summary>
    Private Function AskDevVersionBrand(ByRef VerFW As Integer, ByRef BuildFW As Integer, ByRef Brand As Integer) As enAnswer
        Dim lcverfw As Integer
        Dim lcbuildfw As Integer
        Dim lcbrand As Integer
        Dim lca As enAnswer

        lca = IRManager.ReqVersionBrand(lcverfw, lcbuildfw, lcbrand)
        If lca = enAnswer.CMD_OK Then
            VerFW = lcverfw
            BuildFW = lcbuildfw
            Brand = lcbrand
        End If
        AskDevVersionBrand = lca
    End Function
    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        NextStep()
    End Sub
    ''' <summary>
    ''' Advances only when ValidateStep accepts the current step. From step 1 it moves to 2. At step
    ''' 2 lcCurStep stays put, so each further Next press re-enters SetStep and runs the next
    ''' sub-step. Any other step simply increments. SetStep always receives direction 1 from here.
    ''' </summary>
    Public Sub NextStep()
        Dim ERROUT As String = ""

        If ValidateStep(ERROUT) Then
            If lcCurStep = 1 Then
                ' If the frequency is already captured or is not wanted, the frequency sub-steps
                ' are skipped and step 2 opens directly on the command-name prompt.
                If lcfreQOk Or NoFreq Then
                    lcCurSupStep = 2
                End If
                lcCurStep += 1
            ElseIf lcCurStep <> 2 Then
                lcCurStep += 1
            End If
            ' Cleared before SetStep, so that only a re-acquisition finished during this very call
            ' can close the dialog below.
            lcReACQCompleted = False
            SetStep(1)
            'qua devo controllare se ho finito il ReACQ, altrimenti start
            If lcReACQCompleted And ActionWizard = enActionWizard.NewReACQ Then
                lcAction = 0
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        Else
            MsgBox(ERROUT, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.WARNING)
        End If
    End Sub

    ''' <summary>
    ''' On step 0 this backs out of the wizard with lcAction -1. Otherwise it steps back and calls
    ''' SetStep(-1), which resets lcCurSupStep to 0 unless the step reached is 2.
    ''' </summary>
    Private Sub cmdPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrev.Click
        If lcCurStep = 0 Then
            lcAction = -1
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            lcCurStep -= 1
            SetStep(-1)
        End If
    End Sub

    ''' <summary>
    ''' Puts the focus back into the input box of the visible step whenever the form is reactivated.
    ''' </summary>
    Private Sub frmACQ_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Select Case lcCurStep
            Case 0
                txtModel.Focus()
            Case 1
                txtDescription.Focus()
            Case 2
                txtCommandName.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Closes the port if this form opened it.
    ''' </summary>
    Private Sub frmACQ_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        CleanUpComm()
    End Sub

    Private Sub frmACQ_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Closes with lcAction 0. Captured commands stay in myCMDs for the caller.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        lcAction = 0
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' cmdAbort is shown in place of cmdCancel before device requests in SetStep and hidden again
    ''' at its end. Any error raised by IRManager.Abort is ignored.
    ''' </summary>
    Private Sub cmdAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbort.Click
        On Error Resume Next
        IRManager.Abort()
    End Sub


    ''' <summary>
    ''' Same outcome as Cancel: lcAction 0 and DialogResult OK.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        lcAction = 0
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    ''' <summary>
    ''' Must run before the dialog is used. ReDim Preserve to bound 0 keeps at most element 0, so
    ''' captured commands always start at index 1. It marks the global action as acquisition and
    ''' shows step 0.
    ''' </summary>
    Public Sub InitForm()
        ReDim Preserve myCMDs(0)

        glCuAction = enCurAction.ACTAcquire

        lcCurStep = 0

        SetStep(1)

    End Sub
    ''' <summary>
    ''' Shows the group box for lcCurStep and sets the navigation buttons, then on step 2 runs one
    ''' sub-step of the acquisition. Direction is 1 from NextStep and -1 from cmdPrev, and it is
    ''' read only in sub-step 0.
    ''' </summary>
    Private Sub SetStep(ByVal Direction As Integer)
        Dim InfoSign As Boolean
        Dim VerFw As Integer
        Dim BuildFw As Integer
        Dim BRAND As Integer
        Dim freqData() As Byte
        Dim sign() As Byte
        Dim lcnumCMD As Integer
        Dim OKCMD As Boolean
        InfoSign = False
        Dim ERROUT As String = ""

        Select Case lcCurStep
            Case 0

                grpStep1.Visible = False

                grpStep2.Visible = False
                grpStep3.Visible = False
                grpStep0.Visible = True
                cmdPrev.Enabled = False
                cmdNext.Enabled = True
                cmdSave.Enabled = False
                txtModel.Focus()

            Case 1

                grpStep0.Visible = False

                grpStep2.Visible = False
                grpStep3.Visible = False
                grpStep1.Visible = True
                cmdPrev.Enabled = True
                cmdNext.Enabled = True
                cmdSave.Enabled = False
                txtDescription.Focus()
            Case 2
                lblModelStep2.Text = txtModel.Text
                lblModelStep3.Text = txtModel.Text
                grpStep0.Visible = False

                grpStep1.Visible = False
                grpStep3.Visible = False
                grpStep2.Visible = True
                ' With NoFreq there is no frequency panel to return to, so Prev is disabled on
                ' this step.
                If Not NoFreq Then
                    cmdPrev.Enabled = True
                Else
                    cmdPrev.Enabled = False
                End If
                cmdSave.Enabled = False
                cmdNext.Enabled = True

            Case 3
                grpStep0.Visible = False
                grpStep1.Visible = False
                grpStep2.Visible = False
                grpStep3.Visible = True

                cmdPrev.Enabled = True
                cmdSave.Enabled = False
                cmdNext.Enabled = False

        End Select

        ' All four groups share one position, so only the visible one shows.
        grpStep0.Top = 0
        grpStep0.Left = 10
        grpStep1.Top = 0
        grpStep1.Left = 10
        grpStep2.Top = 0
        grpStep2.Left = 10
        grpStep3.Top = 0
        grpStep3.Left = 10

        If lcCurStep = 2 Then

            '==========================================================================================================
            'acquisizione freq
            'acquisizione comando
            'acquisizione frequenza concessa
            'acquisizione parametri comando
            '==========================================================================================================


            Select Case lcCurSupStep
                ' Sub-step 0 only prepares the panel and moves to 1 without contacting the device,
                ' so the user presses Next again to start frequency acquisition. A backward move
                ' decrements the sub-step instead.
                Case 0
                    If Direction = 1 Then
                        lcCurSupStep += 1
                    Else
                        lcCurSupStep -= 1
                    End If
                    'primo step di acq: apri la comunicazione e acquisisci i dati della freq


                    lblCommandName.Visible = False
                    txtCommandName.Visible = False
                    prbCountDown.Visible = False
                    lblsec.Visible = False
                    ' %1 in the SEC resource is replaced with the timeout in seconds.
                    lblsec.Text = Replace(My.Resources.SEC, "%1", CStr(glTimeOutComm))

                    lblCommandNameSelect.Visible = False

                    txtCommandName.Text = ""
                    txtCommandName.Focus()

                    lblOpeStep2.Text = My.Resources.PUSHNEXT

                Case 1
                    ' Every failure here leaves lcCurSupStep at 1, so the next Next press repeats
                    ' the whole port, version and frequency exchange.
                    If InitComm() Then
                        'enabele esc
                        cmdNext.Enabled = False
                        cmdPrev.Enabled = False
                        cmdCancel.Enabled = False
                        cmdCancel.Visible = False
                        cmdAbort.Visible = True
                        cmdSave.Enabled = False
                        prbCountDown.Visible = True
                        lblsec.Visible = True
                        lblsec.Text = Replace(My.Resources.SEC, "%1", CStr(glTimeOutComm))
                        prbCountDown.Value = 0
                        prbCountDown.Maximum = glTimeOutComm

                        Dim lcAnsw As enAnswer
                        ' mvar_OperatingMode 4 selects the brand-aware version request, its
                        ' validation and the STREOCTRL error texts.
                        If mvar_OperatingMode = 4 Then
                            lcAnsw = AskDevVersionBrand(VerFw, BuildFw, BRAND)
                        Else
                            lcAnsw = AskDevVersion(VerFw, BuildFw)
                        End If

                        If lcAnsw = enAnswer.CMD_OK Then

                            'vedi se la versione è ok
                            If mvar_OperatingMode = 4 Then
                                If ValidateVerFRWBrand(VerFw, BuildFw, BRAND, ERROUT) Then
                                    InfoSign = True
                                Else
                                    MsgBox(ERROUT, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.WARNING)
                                End If
                            Else
                                If ValidateVerFRW(VerFw, BuildFw, ERROUT) Then
                                    InfoSign = True
                                Else

                                    MsgBox(ERROUT, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.WARNING)

                                End If
                            End If

                            ' InfoSign is True only when the version answer was CMD_OK and passed
                            ' validation. Otherwise the error has already been shown and the
                            ' frequency request is skipped.
                            If InfoSign Then
                                prbCountDown.Visible = False
                                prbCountDown.Visible = True
                                lblsec.Visible = True
                                lblsec.Text = Replace(My.Resources.SEC, "%1", CStr(glTimeOutComm))
                                prbCountDown.Value = 0
                                prbCountDown.Maximum = glTimeOutComm
                                ' With NoFreq the frequency request is skipped and counted as
                                ' answered.
                                If Not NoFreq Then
                                    lcAnsw = IRManager.ReqFreqMem()
                                Else
                                    lcAnsw = enAnswer.CMD_OK
                                End If
                                If lcAnsw = enAnswer.CMD_OK Then
                                    prbCountDown.Visible = False
                                    lblsec.Visible = False
                                    lblsec.Text = Replace(My.Resources.SEC, "%1", CStr(glTimeOutComm))

                                    If ActionWizard = enActionWizard.NewReACQ Then
                                        lblOpeStep2.Text = My.Resources.RXDATA

                                        prbCountDown.Visible = True
                                        lblsec.Visible = True
                                        lblsec.Text = Replace(My.Resources.SEC, "%1", CStr(glTimeOutComm))
                                        prbCountDown.Value = 0
                                        prbCountDown.Maximum = glTimeOutComm

                                        ' Re-acquisition reads the parameter block and takes Freq
                                        ' and Duty straight from bytes 12 and 13, replacing any
                                        ' earlier values. lcReACQCompleted then lets NextStep
                                        ' close the dialog.
                                        lcAnsw = IRManager.ReqAskPar(freqData)

                                        If lcAnsw = enAnswer.CMD_OK Then
                                            Freq = freqData(12)
                                            Duty = freqData(13)

                                            lcReACQCompleted = True
                                        Else
                                            MsgBox(My.Resources.PARAMKO & vbCr & MakeMSGERR(lcAnsw), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.WARNING)
                                        End If
                                    Else
                                        ' Normal flow reveals the name box and adds 2 to the
                                        ' sub-step in two increments, taking it from 1 to 3. The
                                        ' next Next press therefore goes straight to signal
                                        ' capture using the name typed now, skipping sub-step 2.
                                        lblCommandName.Visible = True
                                        txtCommandName.Visible = True
                                        lblCommandNameSelect.Visible = False
                                        cmdPrev.Enabled = False
                                        AcqFreqOK = True
                                        txtCommandName.Focus()

                                        lcCurSupStep += 1

                                        lblOpeStep2.Text = My.Resources.PUSHNEXT
                                        lcfreQOk = True
                                        lcCurSupStep += 1
                                    End If
                                    ' Shown whenever the frequency request answered OK, in both
                                    ' branches above.
                                    MsgBox(My.Resources.ACQFREQOK, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, My.Resources.WARNING)
                                Else
                                    ' Closing the port and clearing lcComOpen makes the retry
                                    ' reopen it through InitComm.
                                    CleanUpComm()
                                    lcComOpen = False
                                    If mvar_OperatingMode = 4 Then
                                        MsgBox(My.Resources.NOFREQSTREOCTRL & vbCr & MakeMSGERR(lcAnsw), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.WARNING)
                                    Else
                                        MsgBox(My.Resources.NOFREQ & vbCr & MakeMSGERR(lcAnsw), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.WARNING)
                                    End If
                                End If
                            End If
                        Else
                            MsgBox(My.Resources.DEVICENOTFOUND & vbCr & MakeMSGERR(lcAnsw), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.WARNING)
                        End If
                        ' Re-enabled after every outcome, so the user can retry or leave.
                        cmdNext.Enabled = True
                        cmdCancel.Enabled = True
                    Else
                        MsgBox(My.Resources.NOTOPENPORT, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.WARNING)
                    End If
                    ' Hides the countdown, whichever branch above ran.
                    prbCountDown.Visible = False
                    lblsec.Visible = False
                    lblsec.Text = Replace(My.Resources.SEC, "%1", CStr(glTimeOutComm))
                ' Reached after a captured command, or directly from NextStep when the frequency
                ' is known or not wanted. It clears the name and moves to sub-step 3. The
                ' following Next press passes ValidateStep only with a non-empty name, and then
                ' captures the signal.
                Case 2
                    'acquisizione comando: está arrivato da sinistra (cioè da prima o dalla quantità)
                    'quindi metti intestazione quantità  e chiedi dati di intestazioneh
                    'in prima istanza mostro gli oggetti grafici necessari per inserire il nome del comando
                    'e chiedo il nome del comando.


                    txtCommandName.Text = ""

                    lblCommandNameSelect.Visible = False
                    prbCountDown.Visible = False
                    lblsec.Visible = False
                    lblsec.Text = Replace(My.Resources.SEC, "%1", CStr(glTimeOutComm))

                    lblCommandName.Visible = True
                    txtCommandName.Visible = True

                    txtCommandName.Focus()

                    lcCurSupStep += 1

                    lblOpeStep2.Text = My.Resources.PUSHNEXT
                    prbCountDown.Visible = False
                    lblsec.Visible = False
                    lblsec.Text = Replace(My.Resources.SEC, "%1", CStr(glTimeOutComm))
                Case 3
                    'LOOP:
                    'acquisizione firma comando: è arrivato da sinistra e nel frattempo è stato acquisito
                    '            il nome del comando
                    'acquisizione dati comando es: ripeti, bins
                    'validazione comando es: selezione rierrore telecommander
                    'ripeti: chiedo all'utente di premere il tasto x volte
                    'esci e vediamo se un nuovo comando o nuovo dato 
                    '


                    lblCommandNameSelect.Text = txtCommandName.Text
                    lblCommandNameSelect.Visible = True

                    lblOpeStep2.Text = My.Resources.PUSH1

                    ' InitComm reuses an open port and reopens it only after a failure path has
                    ' closed it.
                    If InitComm() Then
                        InfoSign = True
                        'vediamo la versione se è la prima volta
                        'se serve ma soprattutto vediamo le x form
                        'se supportano il comando
                        If ActionWizard = enActionWizard.NewCommand Then
                            Dim lcAnsw As enAnswer

                            If mvar_OperatingMode = 4 Then
                                lcAnsw = AskDevVersionBrand(VerFw, BuildFw, BRAND)
                            Else
                                lcAnsw = AskDevVersion(VerFw, BuildFw)
                            End If
                            If lcAnsw = enAnswer.CMD_OK Then
                                'vedi se la versione è ok
                                If mvar_OperatingMode = 4 Then
                                    If ValidateVerFRWBrand(VerFw, BuildFw, BRAND, ERROUT) Then
                                        InfoSign = True
                                    Else
                                        InfoSign = False
                                    End If
                                Else
                                    If ValidateVerFRW(VerFw, BuildFw, ERROUT) Then
                                        InfoSign = True
                                    Else
                                        InfoSign = False
                                    End If
                                End If
                            End If
                        Else
                            InfoSign = True
                        End If
                        If InfoSign Then
                            cmdNext.Enabled = False
                            cmdPrev.Enabled = False
                            cmdCancel.Enabled = False
                            cmdCancel.Visible = False
                            cmdAbort.Visible = True
                            cmdSave.Enabled = False
                            prbCountDown.Visible = True
                            lblsec.Visible = True
                            lblsec.Text = Replace(My.Resources.SEC, "%1", CStr(glTimeOutComm))
                            prbCountDown.Value = 0
                            prbCountDown.Maximum = glTimeOutComm

                            Dim lcAnsw As enAnswer

                            ' The first press is read by ReqSignalMem. After the WAITFOR2PUSH
                            ' prompt, ReqSignalDlbMem reads a second press, and then the parameter
                            ' block and the signal data are fetched in turn. Each request runs
                            ' only if the previous one answered CMD_OK.
                            lcAnsw = IRManager.ReqSignalMem()

                            If lcAnsw = enAnswer.CMD_OK Then
                                prbCountDown.Visible = False
                                lblsec.Visible = False
                                lblsec.Text = Replace(My.Resources.SEC, "%1", CStr(glTimeOutComm))
                                MsgBox(My.Resources.WAITFOR2PUSH, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, My.Resources.WARNING)
                                lblOpeStep2.Text = My.Resources.PUSH2

                                prbCountDown.Visible = True
                                lblsec.Visible = True
                                lblsec.Text = Replace(My.Resources.SEC, "%1", CStr(glTimeOutComm))
                                prbCountDown.Value = 0
                                prbCountDown.Maximum = glTimeOutComm

                                lcAnsw = IRManager.ReqSignalDlbMem()

                                If lcAnsw = enAnswer.CMD_OK Then

                                    lblOpeStep2.Text = My.Resources.RXDATA

                                    prbCountDown.Visible = True
                                    lblsec.Visible = True
                                    lblsec.Text = Replace(My.Resources.SEC, "%1", CStr(glTimeOutComm))
                                    prbCountDown.Value = 0
                                    prbCountDown.Maximum = glTimeOutComm

                                    lcAnsw = IRManager.ReqAskPar(freqData)

                                    If lcAnsw = enAnswer.CMD_OK Then
                                        ' Only a still-unknown frequency or duty is taken from
                                        ' this capture, so earlier values win.
                                        If Freq = -1 Then
                                            Freq = freqData(12)
                                        End If
                                        If Duty = -1 Then
                                            Duty = freqData(13)
                                        End If

                                        prbCountDown.Visible = True
                                        lblsec.Visible = True
                                        lblsec.Text = Replace(My.Resources.SEC, "%1", CStr(glTimeOutComm))
                                        prbCountDown.Value = 0
                                        prbCountDown.Maximum = glTimeOutComm

                                        lcAnsw = IRManager.ReqAskData(sign)

                                        If lcAnsw = enAnswer.CMD_OK Then
                                            'inserisci nella mappa
                                            prbCountDown.Visible = False
                                            lblsec.Visible = False
                                            lblsec.Text = Replace(My.Resources.SEC, "%1", CStr(glTimeOutComm))

                                            lblOpeStep2.Text = My.Resources.COMPILEDATA
                                            ' Appends a slot. After InitForm, UBound is 0, so the
                                            ' first command lands at index 1 and the next at 2.
                                            ' Element 0 is never filled here.
                                            lcnumCMD = UBound(myCMDs) + 1
                                            ReDim Preserve myCMDs(lcnumCMD)
                                            myCMDs(lcnumCMD).Name = txtCommandName.Text
                                            ' MakeMap combines the parameter block and the signal
                                            ' into the entry's ParamData and RowData.
                                            lcAnsw = IRManager.MakeMap(freqData, sign, myCMDs(lcnumCMD).ParamData, myCMDs(lcnumCMD).RowData)

                                            If lcAnsw = enAnswer.CMD_OK Then
                                                ' The stored frequency and duty replace the bytes
                                                ' MakeMap wrote, so all commands share the same
                                                ' values. CByte raises OverflowException if Freq or
                                                ' Duty was set above 255.
                                                If Freq >= 0 Then
                                                    myCMDs(lcnumCMD).ParamData(12) = CByte(Freq)
                                                End If
                                                If Duty >= 0 Then
                                                    myCMDs(lcnumCMD).ParamData(13) = CByte(Duty)
                                                End If

                                                myCMDs(lcnumCMD).Valid = True

                                                lblOpeStep2.Text = My.Resources.NEXTCOMMAND

                                                MsgBox(My.Resources.ACQOK, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, My.Resources.WARNING)
                                                ' Success returns to the name prompt for the next
                                                ' command.
                                                lcCurSupStep = 2
                                                OKCMD = True
                                            Else
                                                MsgBox(My.Resources.PARAMKO & vbCr & MakeMSGERR(lcAnsw), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.WARNING)
                                            End If
                                        Else
                                            MsgBox(My.Resources.DATAKO & vbCr & MakeMSGERR(lcAnsw), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.WARNING)
                                        End If

                                    Else
                                        MsgBox(My.Resources.PARAMKO & vbCr & MakeMSGERR(lcAnsw), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.WARNING)
                                    End If
                                    ' Whether the parameter, data or map steps succeeded or not,
                                    ' the next pass asks for a new name. A failed key press below
                                    ' instead keeps sub-step 3, so Next retries with the same
                                    ' name.
                                    lcCurSupStep = 2
                                Else
                                    ' The port is closed and the flag cleared so that the retry
                                    ' reopens the port.
                                    CleanUpComm()
                                    lcComOpen = False
                                    If mvar_OperatingMode = 4 Then
                                        MsgBox(My.Resources.PUSH2KOSTREOCTRL & vbCr & MakeMSGERR(lcAnsw), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.WARNING)
                                    Else
                                        MsgBox(My.Resources.PUSH2KO & vbCr & MakeMSGERR(lcAnsw), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.WARNING)
                                    End If
                                End If
                            Else
                                CleanUpComm()
                                lcComOpen = False
                                If mvar_OperatingMode = 4 Then
                                    MsgBox(My.Resources.PUSH1KOSTREOCTRL & vbCr & MakeMSGERR(lcAnsw), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.WARNING)
                                Else
                                    MsgBox(My.Resources.PUSH1KO & vbCr & MakeMSGERR(lcAnsw), MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.WARNING)
                                End If
                            End If
                        Else
                            MsgBox(ERROUT, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.WARNING)
                        End If
                    Else
                        MsgBox(My.Resources.NOTOPENPORT, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.WARNING)
                    End If
                    ' Restores the buttons after any outcome. Prev stays disabled, so this step
                    ' cannot be left backwards.
                    cmdNext.Enabled = True
                    cmdPrev.Enabled = False
                    prbCountDown.Visible = False
                    lblsec.Visible = False
                    lblsec.Text = Replace(My.Resources.SEC, "%1", CStr(glTimeOutComm))
                    cmdCancel.Enabled = True
                    lblOpeStep2.Text = My.Resources.NEXTCOMMAND
                    ' On success with a frequency wanted, NextStep is called at once. ValidateStep
                    ' passes because the name box still holds the name, and SetStep runs sub-step
                    ' 2 to clear it for the next command. With NoFreq the user stays on this panel
                    ' and Cancel takes the FINE resource text.
                    If OKCMD Then

                        If Not NoFreq Then
                            NextStep()
                        Else
                            cmdCancel.Text = My.Resources.FINE
                        End If
                    Else
                        lblOpeStep2.Text = My.Resources.PUSHNEXTAFTERERROR
                    End If
                    cmdPrev.Enabled = False
            End Select
        Else
            ' Outside step 2 the sub-step is reset, so re-entering step 2 starts again at sub-step
            ' 0 unless NextStep has preset it to 2.
            lcCurSupStep = 0
        End If
        ' Every call ends with Cancel restored and Abort hidden, whichever branch ran.
        cmdCancel.Visible = True
        cmdAbort.Visible = False
    End Sub
    ''' <summary>
    ''' Returns True unless the current step's required text is empty, in which case the matching
    ''' resource message goes into ERROUT. Step 3 has no checks.
    ''' </summary>
    Private Function ValidateStep(ByRef ERROUT As String) As Boolean

        ValidateStep = True

        '------------------------------------------------------------

        Select Case lcCurStep
            Case 0
                ' An empty model name blocks leaving step 0 and puts the focus back in the box.
                If txtModel.Text = "" Then
                    ERROUT = My.Resources.TYPEMODEL
                    txtModel.Focus()
                    ValidateStep = False
                    Exit Function
                End If

            Case 1

                If txtDescription.Text = "" Then
                    ERROUT = My.Resources.TYPEDESCRIPTION
                    ValidateStep = False
                    Exit Function
                End If

            Case 2

                ' The name is required only while its box is visible, so Next passes during
                ' sub-steps 0 and 1 when it is hidden. The message reuses TYPEDESCRIPTION.
                If txtCommandName.Text = "" And txtCommandName.Visible Then
                    ERROUT = My.Resources.TYPEDESCRIPTION
                    txtCommandName.Focus()

                    ValidateStep = False
                    Exit Function
                End If

            Case 3


        End Select


        Exit Function


    End Function

End Class
