' Writes the global stereo command configuration held in glStereoCommand to an XML file. The
' single function walks ten event groups, the ON and OFF events plus a command event and a cycle
' event for each of four sources, and writes four command rows with a fixed set of fields under
' each group. The document is saved to a temp folder under glPathCommonApplicationData, copied
' over the requested path, and the temporary copy is then deleted. Option Strict Off matters here:
' several lines rely on implicit conversions between Boolean, Integer, Long, Double and String.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Xml
Imports System.Runtime.InteropServices
Imports System
Imports System.Drawing.Printing
Imports GestIRlib.ModGen
Imports GestIRlib.cGeneral
Imports GestIRlib.cGlobals
Imports GestIRlib.MgrTrace

Partial Public Class frmMain
    Inherits System.Windows.Forms.UserControl

#Region "XML function"


    ''' <summary>
    ''' Builds the whole document in memory from glStereoCommand and writes it to myFile,
    ''' overwriting any existing file. Every failure inside the Try, whether building the XML or
    ''' doing file I/O, is caught and reported to the user with a message box instead of being
    ''' thrown to the caller.
    ''' </summary>
    Private Function MakeXMLPrjStereo(ByVal myFile As String) As Boolean
        '----------------------------------------
        'Comments   : carica un file di comandi e eventi stereo
        'Parameters : nome file xml
        'Return     : False se caricamento fallito
        'Creata     : 08/02/07 
        '----------------------------------------
        Dim lcSorgente As cCommandStereo
        ' Holds the number of Base64 characters needed for one byte array, recomputed for
        ' ParamData and RowData in each command row.
        Dim llSize As Long
        Dim lcB64() As Char
        Dim lsNomePuro As String
        Dim xmlDoc As New XmlDocument
        ' Holds the current Sorgente_N element between loop passes, so the following pass can
        ' append that source's Evento_Ciclamento to it.
        Dim xmlRoot As XmlElement
        ' Parent element that receives the Comando_1..Comando_4 rows of the current event group,
        ' set by the outer Select on each pass.
        Dim xmlEl As XmlElement
        Dim xmlEllow As XmlElement
        Dim xmlForSorg As XmlElement
        Dim lia As Integer
        Dim xmlRootlow As XmlNode
        Dim myfilelocal As String
        Dim lx As Integer
        Dim lil As Integer
        Try
            ' The temp subfolder must exist before the save below, so it is created on first use.
            If Not Directory.Exists(System.IO.Path.Combine(glPathCommonApplicationData, "temp")) Then Directory.CreateDirectory(System.IO.Path.Combine(glPathCommonApplicationData, "temp"))
            lsNomePuro = System.IO.Path.GetFileNameWithoutExtension(myFile)
            ' The temp file keeps only the base name of the target with an .xml extension, so a
            ' target named prog.dat is first written as temp\prog.xml.
            myfilelocal = System.IO.Path.Combine(glPathCommonApplicationData, "temp", lsNomePuro & ".xml")
            ' Save writes the file using the encoding named in this declaration, so the output
            ' file is UTF-16.
            xmlDoc.LoadXml("<?xml version=""1.0"" encoding=""UTF-16"" ?>" & _
                           "<CONFIGURATORE></CONFIGURATORE>")
            xmlRootlow = xmlDoc.DocumentElement
            xmlEl = xmlDoc.CreateElement("Key")
            ' Fixed marker value written at the top of every file, ahead of the version and the
            ' event groups.
            xmlEl.InnerText = "TISTEREOCONTROL"
            xmlRootlow.AppendChild(xmlEl)
            '-----Versione
            xmlEl = xmlDoc.CreateElement("Ver_sw")
            xmlEl.InnerText = String.Format("{0}.{1}.{2}", _
                                            My.Application.Info.Version.Major, _
                                            My.Application.Info.Version.Minor, _
                                            My.Application.Info.Version.Revision)
            xmlRootlow.AppendChild(xmlEl)
            ' Pass 1 creates Evento_ON and pass 2 creates Evento_OFF, both directly under the
            ' root. Odd passes 3 to 9 each open a new Sorgente_N element holding its Descrizione
            ' and an Evento_Comando. The even pass that follows each of them adds
            ' Evento_Ciclamento to that same source.
            For lia = 1 To 10
                Select Case lia
                    Case 1
                        xmlEl = xmlDoc.CreateElement("Evento_ON")
                        xmlRootlow.AppendChild(xmlEl)
                    Case 2
                        xmlEl = xmlDoc.CreateElement("Evento_OFF")
                        xmlRootlow.AppendChild(xmlEl)
                    Case 3
                        xmlRoot = xmlDoc.CreateElement("Sorgente_1")
                        xmlRootlow.AppendChild(xmlRoot)
                        xmlForSorg = xmlDoc.CreateElement("Descrizione")
                        xmlForSorg.InnerText = glStereoCommand.Sorgente1.Descrizione
                        xmlRoot.AppendChild(xmlForSorg)
                        xmlForSorg = xmlDoc.CreateElement("Evento_Comando")
                        xmlRoot.AppendChild(xmlForSorg)
                        xmlEl = xmlForSorg
                    ' Relies on xmlRoot still pointing at Sorgente_1 from pass 3; the same pairing
                    ' holds for passes 6, 8 and 10, so the order of passes cannot be changed on
                    ' its own.
                    Case 4
                        xmlForSorg = xmlDoc.CreateElement("Evento_Ciclamento")
                        xmlRoot.AppendChild(xmlForSorg)
                        xmlEl = xmlForSorg
                    Case 5
                        xmlRoot = xmlDoc.CreateElement("Sorgente_2")
                        xmlRootlow.AppendChild(xmlRoot)
                        xmlForSorg = xmlDoc.CreateElement("Descrizione")
                        xmlForSorg.InnerText = glStereoCommand.Sorgente2.Descrizione
                        xmlRoot.AppendChild(xmlForSorg)
                        xmlForSorg = xmlDoc.CreateElement("Evento_Comando")
                        xmlRoot.AppendChild(xmlForSorg)
                        xmlEl = xmlForSorg
                    Case 6
                        xmlForSorg = xmlDoc.CreateElement("Evento_Ciclamento")
                        xmlRoot.AppendChild(xmlForSorg)
                        xmlEl = xmlForSorg
                    Case 7
                        xmlRoot = xmlDoc.CreateElement("Sorgente_3")
                        xmlRootlow.AppendChild(xmlRoot)
                        xmlForSorg = xmlDoc.CreateElement("Descrizione")
                        xmlForSorg.InnerText = glStereoCommand.Sorgente3.Descrizione
                        xmlRoot.AppendChild(xmlForSorg)
                        xmlForSorg = xmlDoc.CreateElement("Evento_Comando")
                        xmlRoot.AppendChild(xmlForSorg)
                        xmlEl = xmlForSorg
                    Case 8
                        xmlForSorg = xmlDoc.CreateElement("Evento_Ciclamento")
                        xmlRoot.AppendChild(xmlForSorg)
                        xmlEl = xmlForSorg
                    Case 9
                        xmlRoot = xmlDoc.CreateElement("Sorgente_4")
                        xmlRootlow.AppendChild(xmlRoot)
                        xmlForSorg = xmlDoc.CreateElement("Descrizione")
                        xmlForSorg.InnerText = glStereoCommand.Sorgente4.Descrizione
                        xmlRoot.AppendChild(xmlForSorg)
                        xmlForSorg = xmlDoc.CreateElement("Evento_Comando")
                        xmlRoot.AppendChild(xmlForSorg)
                        xmlEl = xmlForSorg
                    Case 10
                        xmlForSorg = xmlDoc.CreateElement("Evento_Ciclamento")
                        xmlRoot.AppendChild(xmlForSorg)
                        xmlEl = xmlForSorg
                End Select
                ' Each event group always gets exactly four rows, one for each of
                ' evCommand1..evCommand4 of the matching event.
                For lil = 1 To 4
                    '-----------------------Comandi
                    Select Case lil
                        ' The nested Selects cover every pair of lia 1..10 and lil 1..4, so
                        ' lcSorgente is always assigned before the row is written. Adding a group
                        ' or a row means extending both levels.
                        Case 1
                            Select Case lia
                                Case 1
                                    lcSorgente = glStereoCommand.Evento_ON.evCommand1
                                Case 2
                                    lcSorgente = glStereoCommand.Evento_OFF.evCommand1
                                Case 3
                                    lcSorgente = glStereoCommand.Sorgente1.CommandEvent.evCommand1
                                Case 4
                                    lcSorgente = glStereoCommand.Sorgente1.CycleEvent.evCommand1
                                Case 5
                                    lcSorgente = glStereoCommand.Sorgente2.CommandEvent.evCommand1
                                Case 6
                                    lcSorgente = glStereoCommand.Sorgente2.CycleEvent.evCommand1
                                Case 7
                                    lcSorgente = glStereoCommand.Sorgente3.CommandEvent.evCommand1
                                Case 8
                                    lcSorgente = glStereoCommand.Sorgente3.CycleEvent.evCommand1
                                Case 9
                                    lcSorgente = glStereoCommand.Sorgente4.CommandEvent.evCommand1
                                Case 10
                                    lcSorgente = glStereoCommand.Sorgente4.CycleEvent.evCommand1
                            End Select
                        Case 2
                            Select Case lia
                                Case 1
                                    lcSorgente = glStereoCommand.Evento_ON.evCommand2
                                Case 2
                                    lcSorgente = glStereoCommand.Evento_OFF.evCommand2
                                Case 3
                                    lcSorgente = glStereoCommand.Sorgente1.CommandEvent.evCommand2
                                Case 4
                                    lcSorgente = glStereoCommand.Sorgente1.CycleEvent.evCommand2
                                Case 5
                                    lcSorgente = glStereoCommand.Sorgente2.CommandEvent.evCommand2
                                Case 6
                                    lcSorgente = glStereoCommand.Sorgente2.CycleEvent.evCommand2
                                Case 7
                                    lcSorgente = glStereoCommand.Sorgente3.CommandEvent.evCommand2
                                Case 8
                                    lcSorgente = glStereoCommand.Sorgente3.CycleEvent.evCommand2
                                Case 9
                                    lcSorgente = glStereoCommand.Sorgente4.CommandEvent.evCommand2
                                Case 10
                                    lcSorgente = glStereoCommand.Sorgente4.CycleEvent.evCommand2
                            End Select
                        Case 3
                            Select Case lia
                                Case 1
                                    lcSorgente = glStereoCommand.Evento_ON.evCommand3
                                Case 2
                                    lcSorgente = glStereoCommand.Evento_OFF.evCommand3
                                Case 3
                                    lcSorgente = glStereoCommand.Sorgente1.CommandEvent.evCommand3
                                Case 4
                                    lcSorgente = glStereoCommand.Sorgente1.CycleEvent.evCommand3
                                Case 5
                                    lcSorgente = glStereoCommand.Sorgente2.CommandEvent.evCommand3
                                Case 6
                                    lcSorgente = glStereoCommand.Sorgente2.CycleEvent.evCommand3
                                Case 7
                                    lcSorgente = glStereoCommand.Sorgente3.CommandEvent.evCommand3
                                Case 8
                                    lcSorgente = glStereoCommand.Sorgente3.CycleEvent.evCommand3
                                Case 9
                                    lcSorgente = glStereoCommand.Sorgente4.CommandEvent.evCommand3
                                Case 10
                                    lcSorgente = glStereoCommand.Sorgente4.CycleEvent.evCommand3
                            End Select
                        Case 4
                            Select Case lia
                                Case 1
                                    lcSorgente = glStereoCommand.Evento_ON.evCommand4
                                Case 2
                                    lcSorgente = glStereoCommand.Evento_OFF.evCommand4
                                Case 3
                                    lcSorgente = glStereoCommand.Sorgente1.CommandEvent.evCommand4
                                Case 4
                                    lcSorgente = glStereoCommand.Sorgente1.CycleEvent.evCommand4
                                Case 5
                                    lcSorgente = glStereoCommand.Sorgente2.CommandEvent.evCommand4
                                Case 6
                                    lcSorgente = glStereoCommand.Sorgente2.CycleEvent.evCommand4
                                Case 7
                                    lcSorgente = glStereoCommand.Sorgente3.CommandEvent.evCommand4
                                Case 8
                                    lcSorgente = glStereoCommand.Sorgente3.CycleEvent.evCommand4
                                Case 9
                                    lcSorgente = glStereoCommand.Sorgente4.CommandEvent.evCommand4
                                Case 10
                                    lcSorgente = glStereoCommand.Sorgente4.CycleEvent.evCommand4
                            End Select
                    End Select
                    '----------RIGA COMANDO
                    xmlForSorg = xmlDoc.CreateElement("Comando_" & lil)
                    xmlEl.AppendChild(xmlForSorg)
                    '----------------CLSID
                    xmlEllow = xmlDoc.CreateElement("CLSID")
                    ' For a command that is not Valid, CLSID and the other guarded fields are
                    ' still written but left empty. Every row therefore always has the same
                    ' thirteen child elements in the same order.
                    If lcSorgente.Valid Then xmlEllow.InnerText = lcSorgente.CLSID.ToString
                    xmlForSorg.AppendChild(xmlEllow)
                    '----------------Ordine
                    xmlEllow = xmlDoc.CreateElement("Ordine")
                    ' Ordine is the only field written whatever Valid says; its value becomes text
                    ' through implicit conversion.
                    xmlEllow.InnerText = lcSorgente.Ordine
                    xmlForSorg.AppendChild(xmlEllow)
                    '----------------Tipo
                    xmlEllow = xmlDoc.CreateElement("Tipo")
                    If lcSorgente.Valid Then xmlEllow.InnerText = lcSorgente.Tipo
                    xmlForSorg.AppendChild(xmlEllow)
                    '----------------Marca
                    xmlEllow = xmlDoc.CreateElement("Marca")
                    If lcSorgente.Valid Then xmlEllow.InnerText = lcSorgente.Marca
                    xmlForSorg.AppendChild(xmlEllow)
                    '----------------Modello
                    xmlEllow = xmlDoc.CreateElement("Modello")
                    If lcSorgente.Valid Then xmlEllow.InnerText = lcSorgente.Modello
                    xmlForSorg.AppendChild(xmlEllow)
                    '----------------Comando
                    xmlEllow = xmlDoc.CreateElement("Comando")
                    If lcSorgente.Valid Then xmlEllow.InnerText = lcSorgente.Comando
                    xmlForSorg.AppendChild(xmlEllow)
                    '----------------Descrizione
                    xmlEllow = xmlDoc.CreateElement("Descrizione")
                    If lcSorgente.Valid Then xmlEllow.InnerText = lcSorgente.Descrizione
                    xmlForSorg.AppendChild(xmlEllow)
                    '----------------Frequenza
                    xmlEllow = xmlDoc.CreateElement("Frequenza")
                    ' Freq, Duty, Potenza and Delay are turned into text with ToString, so their
                    ' format follows the current culture.
                    If lcSorgente.Valid Then xmlEllow.InnerText = lcSorgente.Freq.ToString
                    xmlForSorg.AppendChild(xmlEllow)
                    '----------------Duty
                    xmlEllow = xmlDoc.CreateElement("Duty")
                    If lcSorgente.Valid Then xmlEllow.InnerText = lcSorgente.Duty.ToString
                    xmlForSorg.AppendChild(xmlEllow)
                    '----------------ParamData
                    xmlEllow = xmlDoc.CreateElement("Param_Data")
                    If lcSorgente.Valid Then
                        lcB64 = Nothing
                        ' Base64 output is 4 characters per started group of 3 bytes. Assigning
                        ' the Double product to a Long rounds it to the nearest whole number. For
                        ' 5 bytes, 6.67 rounds to 7, and the next line pads it to 8, which matches
                        ' the 8 characters produced.
                        llSize = ((4 / 3) * lcSorgente.ParamData.Length)
                        ' The Integer remainder is read as a Boolean, so padding happens only when
                        ' the count is not already a multiple of 4. For 1 byte the count 1 becomes
                        ' 4; for 3 bytes the count 4 is kept.
                        If llSize Mod 4 Then llSize = llSize + 4 - llSize Mod 4
                        ' The size worked out above is exactly the encoded length, so the buffer
                        ' has no unused trailing slots. With 0 bytes the upper bound is -1, which
                        ' gives an empty array and an empty element.
                        ReDim lcB64(llSize - 1)
                        ' The array reaching Length and this call must be a real byte array.
                        ' Nothing here would throw, and the exception would end up in the Catch,
                        ' leaving myFile unwritten.
                        Convert.ToBase64CharArray(lcSorgente.ParamData, 0, lcSorgente.ParamData.Length, lcB64, 0)
                        ' Turns the whole character buffer into the element text; it is safe only
                        ' because the buffer length equals the encoded length.
                        xmlEllow.InnerText = System.Convert.ToString(New String(lcB64))
                    End If
                    xmlForSorg.AppendChild(xmlEllow)
                    '----------------RowData
                    xmlEllow = xmlDoc.CreateElement("Row_Data")
                    If lcSorgente.Valid Then
                        lcB64 = Nothing
                        ' Same sizing and padding as for ParamData, applied to RowData; for
                        ' example 4 bytes gives 5.33, rounded to 5 and padded to 8.
                        llSize = ((4 / 3) * lcSorgente.RowData.Length)
                        If llSize Mod 4 Then llSize = llSize + 4 - llSize Mod 4
                        ReDim lcB64(llSize - 1)
                        Convert.ToBase64CharArray(lcSorgente.RowData, 0, lcSorgente.RowData.Length, lcB64, 0)
                        xmlEllow.InnerText = System.Convert.ToString(New String(lcB64))
                    End If
                    xmlForSorg.AppendChild(xmlEllow)
                    '----------------Potenza
                    xmlEllow = xmlDoc.CreateElement("Potenza")
                    If lcSorgente.Valid Then xmlEllow.InnerText = lcSorgente.Potenza.ToString
                    xmlForSorg.AppendChild(xmlEllow)
                    '----------------Delay
                    xmlEllow = xmlDoc.CreateElement("Delay")
                    If lcSorgente.Valid Then xmlEllow.InnerText = lcSorgente.Delay.ToString
                    xmlForSorg.AppendChild(xmlEllow)
                Next
            Next
            ' File.Exists returns a Boolean stored in an Integer, True as -1 and False as 0. The
            ' If below treats any nonzero value as true.
            lx = System.IO.File.Exists(myfilelocal)
            ' Removing a leftover temp file from an earlier run keeps the save below from writing
            ' into an old file.
            If lx Then System.IO.File.Delete(myfilelocal)
            xmlDoc.Save(myfilelocal)
            ' Copying only after a successful Save means myFile is left as it was if building or
            ' saving the XML fails. The True argument lets an existing target be overwritten.
            System.IO.File.Copy(myfilelocal, myFile, True)
            ' If the copy throws, this delete is skipped and the temp file stays until the next
            ' call removes it at the existence check above.
            System.IO.File.Delete(myfilelocal)
        Catch ex As Exception
            ' The resource error text is followed by the exception message on a new line. The
            ' error is only shown to the user and is not passed on to the caller.
            MsgBox(My.Resources.ERRORSAVEPRJSTREO & vbCr & ex.Message, MsgBoxStyle.Critical, My.Resources.WARNING)
        End Try
    End Function

#End Region
End Class
