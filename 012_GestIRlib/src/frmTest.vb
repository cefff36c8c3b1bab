Imports GestIR

''' <summary>
''' Sends through the IR device what its caller hands in, as soon as it is shown: one command
''' (Tag "SINGLE", myCMDs), a test of the event sequences (Tag "SEQ", myCMDSeqs) or the download
''' of the sequences to the controller (Tag "DWN", myCMDSeqs). The answer is shown in lblResult.
''' </summary>
Public Class frmTest

    '---------------------------------------------------------------------------------
    '   Typed variable
    '---------------------------------------------------------------------------------
    ''' <summary>
    ''' One command of an event: NBlock and NSeq name the event, NCommand its place among
    ''' NCommandTot.
    ''' </summary>
    Public Structure CMD_SEQ
        Public Name As String
        Public Tipologia As String
        Public Marca As String
        Public Modello As String
        Public NBlock As Integer
        Public NSeq As Integer
        Public NCommandTot As Integer
        Public NCommand As Integer
        Public ParamData() As Byte
        Public RowData() As Byte
        Public Valid As Boolean
    End Structure

    '---------------------------------------------------------------------------------
    '   Public variables
    '---------------------------------------------------------------------------------
    Public myCMDs As frmACQ.TLC_CMD
    Public myCMDSeqs() As CMD_SEQ
    ''' <summary>
    ''' Seconds the sequence test may last; 0 keeps glTimeOutComm.
    ''' </summary>
    Public myTimeOut4Test As Integer

    '---------------------------------------------------------------------------------
    '   Private variables
    '---------------------------------------------------------------------------------
    Private lcComOpen As Boolean

    Private Function InitComm(ByVal TimeOut As Integer) As Boolean
        IRManager.ComPort = glCommPort
        IRManager.BaudRate = enBaudRate.BR_9600
        ' timeout in sec
        IRManager.TimeOut = TimeOut
        IRManager.Log = glLog
        lcComOpen = IRManager.OpenComm
        Return lcComOpen
    End Function

    Private Sub CleanUpComm()
        If lcComOpen Then
            IRManager.CloseComm()
            lcComOpen = False
        End If
    End Sub

    Private Sub frmTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only a single command can be stored as an extended command.
        chkProlungata.Visible = (UCase(CStr(Me.Tag)) = "SINGLE")
    End Sub

    Private Sub frmTest_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        RunTest()
    End Sub

    Private Sub frmTest_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        CleanUpComm()
    End Sub

    Private Sub cmdRetry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRetry.Click
        RunTest()
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the port, runs the job the Tag names and closes the port again.
    ''' </summary>
    Public Sub RunTest()
        Dim lcTimeOut As Integer = glTimeOutComm
        Dim lcAnsw As enAnswer = enAnswer.AnsGeneralError

        If UCase(CStr(Me.Tag)) = "SEQ" AndAlso myTimeOut4Test > 0 Then
            lcTimeOut = myTimeOut4Test
        End If
        cmdRetry.Enabled = False
        cmdClose.Enabled = False
        glCuAction = enCurAction.ACTTest
        prbCountDown.Value = 0
        prbCountDown.Maximum = lcTimeOut
        lblsec.Text = Replace(My.Resources.SEC, "%1", CStr(lcTimeOut))
        lblResult.Text = ""
        Me.Refresh()

        If InitComm(lcTimeOut) Then
            Select Case UCase(CStr(Me.Tag))
                Case "SINGLE"
                    lcAnsw = SendSingle()
                Case "SEQ"
                    lcAnsw = LoadSeqs()
                    If lcAnsw = enAnswer.CMD_OK Then
                        lcAnsw = TestSeqs()
                    End If
                Case "DWN"
                    lcAnsw = LoadSeqs()
            End Select
            lblResult.Text = MakeMSGERR(lcAnsw)
            CleanUpComm()
        Else
            lblResult.Text = My.Resources.NOTOPENPORT
        End If
        cmdRetry.Enabled = True
        cmdClose.Enabled = True
    End Sub

    ''' <summary>
    ''' Loads myCMDs into the device and sends it. With chkProlungata checked the command goes
    ''' out extended (bit 7 of byte 4) and, once sent, glMakeProlungata asks the caller to store
    ''' it so.
    ''' </summary>
    Private Function SendSingle() As enAnswer
        Dim lcAnsw As enAnswer
        Dim lcParam() As Byte = CType(myCMDs.ParamData.Clone(), Byte())
        Dim lcRowData() As Byte = myCMDs.RowData

        If chkProlungata.Checked Then
            lcParam(4) = lcParam(4) Or &H80
        End If
        lcAnsw = IRManager.ReqMemCmd(lcParam, lcRowData)
        If lcAnsw = enAnswer.CMD_OK Then
            lcAnsw = IRManager.ReqTestCmd()
        End If
        If lcAnsw = enAnswer.CMD_OK And chkProlungata.Checked Then
            glMakeProlungata = True
        End If
        Return lcAnsw
    End Function

    ''' <summary>
    ''' Stores every valid entry of myCMDSeqs in the device; stops at the first refused one.
    ''' </summary>
    Private Function LoadSeqs() As enAnswer
        Dim i As Integer
        Dim lcAnsw As enAnswer = enAnswer.CMD_OK

        For i = LBound(myCMDSeqs) To UBound(myCMDSeqs)
            If myCMDSeqs(i).Valid Then
                With myCMDSeqs(i)
                    ShowCommand(myCMDSeqs(i))
                    lcAnsw = CType(IRManager.ReqMemCmdExt(.NBlock, .NSeq, .NCommandTot, .NCommand, .ParamData, .RowData), enAnswer)
                End With
                If lcAnsw <> enAnswer.CMD_OK Then
                    Exit For
                End If
            End If
        Next
        Return lcAnsw
    End Function

    ''' <summary>
    ''' Has the device send each event stored by LoadSeqs once, in the order of myCMDSeqs.
    ''' </summary>
    Private Function TestSeqs() As enAnswer
        Dim i As Integer
        Dim j As Integer
        Dim lcDone As Boolean
        Dim lcAnsw As enAnswer = enAnswer.CMD_OK
        Dim lcBlock, lcSeq, lcTot, lcCmd As Integer

        For i = LBound(myCMDSeqs) To UBound(myCMDSeqs)
            If myCMDSeqs(i).Valid Then
                lcDone = False
                For j = LBound(myCMDSeqs) To i - 1
                    If myCMDSeqs(j).Valid AndAlso myCMDSeqs(j).NBlock = myCMDSeqs(i).NBlock AndAlso myCMDSeqs(j).NSeq = myCMDSeqs(i).NSeq Then
                        lcDone = True
                    End If
                Next
                If Not lcDone Then
                    ShowCommand(myCMDSeqs(i))
                    lcBlock = myCMDSeqs(i).NBlock
                    lcSeq = myCMDSeqs(i).NSeq
                    lcTot = myCMDSeqs(i).NCommandTot
                    lcCmd = myCMDSeqs(i).NCommand
                    lcAnsw = IRManager.ReqTestCmdExt(lcBlock, lcSeq, lcTot, lcCmd)
                    If lcAnsw <> enAnswer.CMD_OK Then
                        Exit For
                    End If
                End If
            End If
        Next
        Return lcAnsw
    End Function

    Private Sub ShowCommand(ByVal Cmd As CMD_SEQ)
        lblCommand.Text = Cmd.Name
        lblBrand.Text = Cmd.Marca
        lblModel.Text = Cmd.Modello
        lblTypology.Text = Cmd.Tipologia
        Me.Refresh()
    End Sub

End Class
