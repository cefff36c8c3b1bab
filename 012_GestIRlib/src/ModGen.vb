' Global state and helpers shared across the program. Public fields hold paths, the operating
' mode, the brand and shared objects. The routines map protocol error codes to localized messages,
' read and write settings under one per-application registry key, restore the UI culture from that
' key, build the data and document folder tree, and check a device firmware version, and in one
' mode its brand, against the current operating mode. MakeVistaPath depends on mvar_Brand and the
' firmware checks depend on mvar_OperatingMode, so those fields must be set before these routines
' are called. The IRManager countdown event is routed to one of two forms according to glCuAction.
Imports GestIR
Imports Microsoft.Win32
Imports Janus.Windows.GridEX
Imports System.Data.OleDb
Imports System.Data.Common


Public Module ModGen
        Public glID_BRAND As Guid
        Public glID_REMOTE_COMMAND As Guid
        Public glFileWork As String
        Public glColorBckBrand As System.Drawing.Color
        Public glColorforeBrand As System.Drawing.Color
        ''' <summary>
        ''' Declared WithEvents so that IRManager_TimeElapsed below receives its countdown ticks;
        ''' assigning a different instance moves the handler to that instance.
        ''' </summary>
        Public WithEvents IRManager As GestIR.IRManager
        ''' <summary>
        ''' Selects which form IRManager_TimeElapsed updates; any value other than the two enum
        ''' members leaves both forms untouched.
        ''' </summary>
        Public glCuAction As enCurAction
        Public glFirstLoad As Boolean = True
        Public glDbSaved As Boolean
        Public Const glcPWDDB = "DB_PASSWORD_PLACEHOLDER"
        Public Const glcXMLKey = "TISTEREOCONTROL" 'chiave di validazione verso il PC UNO
        Public Const glcObjTypeStereo = 6           'tipo di oggetto
        Public glStereoCommand As cStereoCommand
        Public glSavedPrjStereo As Boolean
        ''' <summary>
        ''' Read by both firmware validators; only the values 1 to 4 can make them return True.
        ''' </summary>
        Public mvar_OperatingMode As Integer
        ''' <summary>
        ''' Value 10 selects the first vendor folder in MakeVistaPath, and in mode 4
        ''' ValidateVerFRWBrand compares it with the brand reported by the device.
        ''' </summary>
        Public mvar_Brand As Integer
        Public Enum enCurAction
            ACTAcquire = 1
            ACTTest = 2
        End Enum
        Public glPathCommonApplicationData As String
        Public glPathCommonApplicationDataLIB As String

        Public glPathMyDocument As String
        Public glPathMyDocumentExport As String
        Public glMakeProlungata As Boolean

        ''' <summary>
        ''' Maps a protocol result code to its localized text: 0 is success, 1 to 14 are specific
        ''' failures, and any other value, including negatives, gives the unexpected-error message.
        ''' </summary>
        Public Function MakeMSGERR(ByVal ERRNUM As Long) As String
            Select Case ERRNUM
                Case 0
                    Return My.Resources.PRTOCOLLOK
                Case 1
                    Return My.Resources.PRTOCOLLNOANSWER
                Case 2
                    Return My.Resources.PRTOCOLLNOACK
                Case 3
                    Return My.Resources.PRTOCOLLNOCONSISTENT
                Case 4
                    Return My.Resources.PRTOCOLLNODEVICESYSTEM
                Case 5
                    Return My.Resources.PRTOCOLLNOOBJECTTYPE
                Case 6
                    Return My.Resources.PRTOCOLLDATAERROR
                Case 7
                    Return My.Resources.PRTOCOLLCRCERROR
                Case 8
                    Return My.Resources.PRTOCOLLNODATALENGTH
                Case 9
                    Return My.Resources.PRTOCOLLNO3FRAMEPUSH1
                Case 10
                    Return My.Resources.PRTOCOLLNO3FRAMEPUSH2
                Case 11
                    Return My.Resources.PRTOCOLLNODATAPUSH1
                Case 12
                    Return My.Resources.PRTOCOLLNODATAPUSH2
                Case 13
                    Return My.Resources.PRTOCOLLGENERALERROR
                Case 14
                    Return My.Resources.PRTOCOLLPARAMNOTENOUGH
                Case Else
                    Return My.Resources.PRTOCOLLUNEXPECTEDERROR
            End Select
        End Function

        ''' <summary>
        ''' When non-empty, this replaces the assembly-name-plus-version subkey used by
        ''' WriteKeyConfig and ReadKeyConfig, so it must hold the same value at write time and at
        ''' read time or saved settings will not be found.
        ''' </summary>
        Public glFolderName As String

        ''' <summary>
        ''' Builds the full registry key path the same way ReadKeyConfig does, so a value written
        ''' here is read back from the same key.
        ''' </summary>
        Public Sub WriteKeyConfig(ByVal Key As String, ByVal Value As String)
            Dim AppName As String
            If glFolderName = "" Then
                AppName = "HKEY_LOCAL_MACHINE\SOFTWARE\CALRAVIA\" & My.Application.Info.AssemblyName
                AppName = AppName & "_"
                ' Version numbers are padded to two digits, so version 2.5 gives the suffix
                ' "_0205".
                AppName = AppName & Format(My.Application.Info.Version.Major, "00") & Format(My.Application.Info.Version.Minor, "00")
            Else
                AppName = "HKEY_LOCAL_MACHINE\SOFTWARE\CALRAVIA\" & glFolderName
            End If

            ' SetValue creates the key if it is missing; writing under HKEY_LOCAL_MACHINE can
            ' throw without sufficient rights, and callers such as SetUICulture swallow that
            ' exception.
            Registry.SetValue(AppName, Key, Value)
        End Sub
        Public Function ReadKeyConfig(ByVal Key As String) As String
            Dim AppName As String
            Dim ValueIn As String = ""
            If glFolderName = "" Then
                AppName = "HKEY_LOCAL_MACHINE\SOFTWARE\CALRAVIA\" & My.Application.Info.AssemblyName
                AppName = AppName & "_"
                AppName = AppName & Format(My.Application.Info.Version.Major, "00") & Format(My.Application.Info.Version.Minor, "00")
            Else
                AppName = "HKEY_LOCAL_MACHINE\SOFTWARE\CALRAVIA\" & glFolderName
            End If
            ' Passing "" as the default makes a missing value name read back as an empty string
            ' instead of failing.
            ValueIn = CStr(Registry.GetValue(AppName, Key, ""))
            Return ValueIn
        End Function

        ''' <summary>
        ''' Applies the culture saved under UICULTURE. An empty setting falls back to "EN", and the
        ''' Catch also falls back to "EN" when the stored name is not a valid culture.
        ''' </summary>
        Public Sub GetUICulture()
            Dim UICult As String
            UICult = ReadKeyConfig("UICULTURE")
            Try
                If UICult <> "" Then
                    My.Application.ChangeUICulture(UICult.ToString)
                Else
                    My.Application.ChangeUICulture("EN")
                End If
            Catch ex As Exception
                My.Application.ChangeUICulture("EN")
            End Try
        End Sub
        ''' <summary>
        ''' Saves the current UI culture name so that GetUICulture restores it on the next start;
        ''' any registry failure is ignored, so the setting is simply not persisted.
        ''' </summary>
        Public Sub SetUICulture()
            Try
                WriteKeyConfig("UICULTURE", My.Application.UICulture.ToString)
            Catch ex As Exception

            End Try
        End Sub

        Public glNoCheck As Boolean

        Public glCommPort As Integer = 1
        Public glTimeOutComm As Integer = 10
        Public glMaxSelectedCMD As Integer = 0

        ''' <summary>
        ''' Fills the progress bar with the elapsed time and shows the remaining seconds. For
        ''' example, with TimeOut 10 and CountDown 7 the bar is set to 3 and "%1" in the SEC text
        ''' becomes 7. Only the test form forces an immediate repaint.
        ''' </summary>
        Private Sub IRManager_TimeElapsed(ByRef CountDown As Integer) Handles IRManager.TimeElapsed
            Select Case glCuAction
                Case enCurAction.ACTAcquire
                    frmACQ.prbCountDown.Value = IRManager.TimeOut - CountDown
                    frmACQ.lblsec.Text = Replace(My.Resources.SEC, "%1", CountDown)
                Case enCurAction.ACTTest
                    frmTest.prbCountDown.Value = IRManager.TimeOut - CountDown
                    frmTest.prbCountDown.Refresh()
                    frmTest.lblsec.Text = Replace(My.Resources.SEC, "%1", CountDown)
                    frmTest.lblsec.Refresh()
            End Select
        End Sub

        '------------------------------------------------- GESTIONE CONNESSIONE DA PARTE DI LIBRERIA 
        Public WithEvents glCNN As Mono.Data.Sqlite.SqliteConnection
        Public glLog As Boolean
        Public glNoCheckPlus As Boolean
        Public glFullPathUPDFrw As String
        Public glDebugMode As Boolean

        Public glFolderBckDB As String = ""
        ''' <summary>
        ''' Creates and stores three folder trees, each rooted in a vendor folder: common
        ''' application data for the application, My Documents for the application with an Export
        ''' subfolder, and common application data for the library. An empty InfoTitle names the
        ''' application folder from the title plus a two-digit major and minor version.
        ''' </summary>
        Public Sub MakeVistaPath(ByVal InfoTitle As String)
            Dim appdat, appcom, appusrt As String
            If InfoTitle = "" Then
                appcom = My.Application.Info.Title & "_" & Format(My.Application.Info.Version.Major, "00") & Format(My.Application.Info.Version.Minor, "00")
            Else
                appcom = InfoTitle
            End If
            ' Brand 10 selects the first vendor folder; every other brand value uses the second,
            ' including an unset brand of 0.
            If mvar_Brand = 10 Then
                appdat = "Calravia"
            Else
                appdat = "Calberix"
            End If
            glPathCommonApplicationData = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            If Not System.IO.Directory.Exists(System.IO.Path.Combine(glPathCommonApplicationData, appdat)) Then
                System.IO.Directory.CreateDirectory(System.IO.Path.Combine(glPathCommonApplicationData, appdat))
            End If
            glPathCommonApplicationData = System.IO.Path.Combine(glPathCommonApplicationData, appdat)
            appusrt = appcom
            If Not System.IO.Directory.Exists(System.IO.Path.Combine(glPathCommonApplicationData, appusrt)) Then
                System.IO.Directory.CreateDirectory(System.IO.Path.Combine(glPathCommonApplicationData, appusrt))
            End If
            ' Each global path is reassigned step by step as it is built, so it only reaches its
            ' final value at the end of this routine.
            glPathCommonApplicationData = System.IO.Path.Combine(glPathCommonApplicationData, appusrt)

            'documenti 
            glPathMyDocument = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            If Not System.IO.Directory.Exists(System.IO.Path.Combine(glPathMyDocument, appdat)) Then
                System.IO.Directory.CreateDirectory(System.IO.Path.Combine(glPathMyDocument, appdat))
            End If
            glPathMyDocument = System.IO.Path.Combine(glPathMyDocument, appdat)
            appusrt = appcom
            If Not System.IO.Directory.Exists(System.IO.Path.Combine(glPathMyDocument, appusrt)) Then
                System.IO.Directory.CreateDirectory(System.IO.Path.Combine(glPathMyDocument, appusrt))
            End If
            glPathMyDocument = System.IO.Path.Combine(glPathMyDocument, appusrt)

            If Not System.IO.Directory.Exists(System.IO.Path.Combine(glPathMyDocument, "Export")) Then
                System.IO.Directory.CreateDirectory(System.IO.Path.Combine(glPathMyDocument, "Export"))
            End If
            ' The export folder sits inside the per-application documents folder, not directly
            ' under the vendor folder.
            glPathMyDocumentExport = System.IO.Path.Combine(glPathMyDocument, "Export")


            'LIBRERIE
            glPathCommonApplicationDataLIB = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            If Not System.IO.Directory.Exists(System.IO.Path.Combine(glPathCommonApplicationDataLIB, appdat)) Then
                System.IO.Directory.CreateDirectory(System.IO.Path.Combine(glPathCommonApplicationDataLIB, appdat))
            End If
            glPathCommonApplicationDataLIB = System.IO.Path.Combine(glPathCommonApplicationDataLIB, appdat)
            ' The library folder name follows this assembly's version, so version 2.5 gives
            ' "GestIRLIB_0205" regardless of InfoTitle.
            appusrt = "GestIRLIB_" & Format(My.Application.Info.Version.Major, "00") & Format(My.Application.Info.Version.Minor, "00")
            If Not System.IO.Directory.Exists(System.IO.Path.Combine(glPathCommonApplicationDataLIB, appusrt)) Then
                System.IO.Directory.CreateDirectory(System.IO.Path.Combine(glPathCommonApplicationDataLIB, appusrt))
            End If
            glPathCommonApplicationDataLIB = System.IO.Path.Combine(glPathCommonApplicationDataLIB, appusrt)
        End Sub

        ''' <summary>
        ''' Modes 1, 2 and 3 require firmware version 1, and mode 4 requires version 3. For any
        ''' other mode the function returns its default False and leaves ERROUT unchanged.
        ''' </summary>
        Public Function ValidateVerFRW(ByVal VerFW As Integer, ByVal BuildFW As Integer, ByRef ERROUT As String) As Boolean
            Select Case mvar_OperatingMode
                Case 2
                    If VerFW = 1 Then
                        ValidateVerFRW = True
                    Else
                        ValidateVerFRW = False
                        ERROUT = My.Resources.FRWKO
                        ' In the FRWKO template, %1 becomes the actual version and %2 the required
                        ' one; for example, mode 4 with VerFW 2 yields "2" and "3".
                        ERROUT = Replace(ERROUT, "%1", CStr(VerFW))
                        ERROUT = Replace(ERROUT, "%2", CStr(1))
                    End If
                Case 3
                    If VerFW = 1 Then
                        ValidateVerFRW = True
                    Else
                        ValidateVerFRW = False
                        ERROUT = My.Resources.FRWKO
                        ERROUT = Replace(ERROUT, "%1", CStr(VerFW))
                        ERROUT = Replace(ERROUT, "%2", CStr(1))
                    End If
                Case 1
                    If VerFW = 1 Then
                        ValidateVerFRW = True
                    Else
                        ValidateVerFRW = False
                        ERROUT = My.Resources.FRWKO
                        ERROUT = Replace(ERROUT, "%1", CStr(VerFW))
                        ERROUT = Replace(ERROUT, "%2", CStr(1))
                    End If
                Case 4
                    If VerFW = 3 Then
                        ValidateVerFRW = True
                    Else
                        ValidateVerFRW = False
                        ERROUT = My.Resources.FRWKO
                        ERROUT = Replace(ERROUT, "%1", CStr(VerFW))
                        ERROUT = Replace(ERROUT, "%2", CStr(3))
                    End If
            End Select
        End Function

        ''' <summary>
        ''' Same version rules as ValidateVerFRW, except that mode 4 requires firmware version 4 and
        ''' also requires the device brand to match mvar_Brand.
        ''' </summary>
        Public Function ValidateVerFRWBrand( _
            ByVal VerFW As Integer, _
            ByVal BuildFW As Integer, _
            ByRef Brand As Integer, _
            ByRef ERROUT As String) As Boolean
            Select Case mvar_OperatingMode
                Case 2
                    If VerFW = 1 Then
                        ValidateVerFRWBrand = True
                    Else
                        ValidateVerFRWBrand = False
                        ERROUT = My.Resources.FRWKO
                        ERROUT = Replace(ERROUT, "%1", CStr(VerFW))
                        ERROUT = Replace(ERROUT, "%2", CStr(1))
                    End If
                Case 3
                    If VerFW = 1 Then
                        ValidateVerFRWBrand = True
                    Else
                        ValidateVerFRWBrand = False
                        ERROUT = My.Resources.FRWKO
                        ERROUT = Replace(ERROUT, "%1", CStr(VerFW))
                        ERROUT = Replace(ERROUT, "%2", CStr(1))
                    End If
                Case 1
                    If VerFW = 1 Then
                        ValidateVerFRWBrand = True
                    Else
                        ValidateVerFRWBrand = False
                        ERROUT = My.Resources.FRWKO
                        ERROUT = Replace(ERROUT, "%1", CStr(VerFW))
                        ERROUT = Replace(ERROUT, "%2", CStr(1))
                    End If
                Case 4
                    If VerFW = 4 Then
                        ValidateVerFRWBrand = True
                    Else
                        ValidateVerFRWBrand = False
                        ERROUT = My.Resources.FRWKO
                        ERROUT = Replace(ERROUT, "%1", CStr(VerFW))
                        ERROUT = Replace(ERROUT, "%2", CStr(4))
                    End If
                    ' The brand is checked only after the version passes, so a version mismatch
                    ' reports FRWKO, and BRANDKO replaces ERROUT only when the version is right
                    ' but the brand differs.
                    If ValidateVerFRWBrand Then
                        If Brand = mvar_Brand Then
                            ValidateVerFRWBrand = True
                        Else
                            ValidateVerFRWBrand = False
                            ERROUT = My.Resources.BRANDKO
                        End If
                    End If
            End Select
        End Function
    End Module
