Option Strict Off
Option Explicit On

Imports Mono.Data.Sqlite

Namespace TiTotalIRDataSetTableAdapters

    ''' <summary>
    ''' Shared part of the catalogue's table adapters: the connection the library hands in
    ''' (glCNN, or the connection of the file being signed) and the plumbing that runs the
    ''' parameterised SQL of each query on it. The catalogue is a SQLite file.
    ''' </summary>
    Public MustInherit Class TableAdapterBase
        Inherits System.ComponentModel.Component

        ''' <summary>
        ''' This must be set before any query runs, because OpenIfClosed and every helper use it
        ''' directly. Whoever assigns it owns it; the adapter never disposes it.
        ''' </summary>
        Private _connection As SqliteConnection
        ''' <summary>
        ''' When True, each fill first empties the target table. Setting it to False lets a fill add
        ''' to the rows already there.
        ''' </summary>
        Private _clearBeforeFill As Boolean = True

        Public Property Connection() As SqliteConnection
            Get
                Return _connection
            End Get
            Set(ByVal value As SqliteConnection)
                _connection = value
            End Set
        End Property

        Public Property ClearBeforeFill() As Boolean
            Get
                Return _clearBeforeFill
            End Get
            Set(ByVal value As Boolean)
                _clearBeforeFill = value
            End Set
        End Property

        ''' <summary>
        ''' Builds a command on the adapter's connection; the values are bound to @p0, @p1...
        ''' in the order given.
        ''' </summary>
        Protected Function MakeCommand(ByVal sql As String, ByVal ParamArray values() As Object) As SqliteCommand
            ' The command is bound to the adapter's current connection. For example,
            ' MakeCommand("... @p0 AND @p1", a, b) binds a to @p0 and b to @p1, so the order of
            ' values must match the numbers in the SQL.
            Dim cmd As New SqliteCommand(sql, _connection)
            For i As Integer = 0 To values.Length - 1
                Dim v As Object = values(i)
                ' Nothing becomes DBNull.Value so the statement receives SQL NULL. This is how the
                ' Object parameters of the adapters below clear a column.
                If v Is Nothing Then v = DBNull.Value
                cmd.Parameters.AddWithValue("@p" & i, v)
            Next
            Return cmd
        End Function

        ''' <summary>
        ''' Opens the connection when it is closed and puts it back in that state afterwards, as
        ''' the designer-made adapters do.
        ''' </summary>
        Private Function OpenIfClosed() As Boolean
            ' Only a Closed connection is opened here; any other state is left alone. The True
            ' result tells the caller that it opened the connection and must close it.
            If _connection.State = ConnectionState.Closed Then
                _connection.Open()
                Return True
            End If
            Return False
        End Function

        Protected Function Execute(ByVal sql As String, ByVal ParamArray values() As Object) As Integer
            ' The flag makes sure only a connection opened by this call gets closed. A caller that
            ' opened the connection itself keeps it open across several statements.
            Dim opened As Boolean = OpenIfClosed()
            Try
                ' The values array is passed on to MakeCommand's ParamArray as it is, so each
                ' value keeps its @pN position.
                Using cmd As SqliteCommand = MakeCommand(sql, values)
                    ' The result is the number of rows the statement changed, so 0 means no row
                    ' matched.
                    Return cmd.ExecuteNonQuery()
                End Using
            Finally
                ' This runs even when the statement throws, so a connection opened here is not
                ' left open.
                If opened Then _connection.Close()
            End Try
        End Function

        ''' <summary>
        ''' First column of the first row, or Nothing when there is no row or the value is NULL.
        ''' </summary>
        Protected Function Scalar(ByVal sql As String, ByVal ParamArray values() As Object) As Object
            Dim opened As Boolean = OpenIfClosed()
            Try
                Using cmd As SqliteCommand = MakeCommand(sql, values)
                    Dim r As Object = cmd.ExecuteScalar()
                    ' A missing row and a NULL value both give Nothing, so callers cannot tell
                    ' them apart.
                    If r Is Nothing OrElse r Is DBNull.Value Then Return Nothing
                    Return r
                End Using
            Finally
                If opened Then _connection.Close()
            End Try
        End Function

        Protected Function Count(ByVal sql As String, ByVal ParamArray values() As Object) As Integer
            ' COUNT(*) always returns one row, so r is Nothing here only when the SQL used is not
            ' a plain count.
            Dim r As Object = Scalar(sql, values)
            If r Is Nothing Then Return 0
            ' CInt narrows the count SQLite returns to Integer; a count above Integer.MaxValue
            ' would throw OverflowException.
            Return CInt(r)
        End Function

        Protected Function FillTable(ByVal dataTable As DataTable, ByVal sql As String, ByVal ParamArray values() As Object) As Integer
            If _clearBeforeFill Then dataTable.Clear()
            ' Under the usual DbDataAdapter rules, Fill opens a closed connection and closes it
            ' again, so OpenIfClosed is not needed here.
            Using da As New SqliteDataAdapter(MakeCommand(sql, values))
                ' The result is the number of rows loaded into the table.
                Return da.Fill(dataTable)
            End Using
        End Function

        ''' <summary>
        ''' Writes the added, changed and deleted rows of the table, matching rows on the key
        ''' column.
        ''' </summary>
        Protected Function UpdateTable(ByVal dataTable As DataTable, ByVal tableName As String, ByVal keyColumn As String, ByVal columns() As String) As Integer
            ' With columns {"ID_BRAND", "DESCRI", "ID_TYPE_DEVICE"}, names becomes "ID_BRAND,
            ' DESCRI, ID_TYPE_DEVICE" and pars becomes "@ID_BRAND, @DESCRI, @ID_TYPE_DEVICE".
            Dim names As String = String.Join(", ", columns)
            Dim pars As String = "@" & String.Join(", @", columns)
            Dim sets As New List(Of String)
            For Each c As String In columns
                ' The key is left out of SET, so for ANA_BRAND the SET clause is "DESCRI =
                ' @DESCRI, ID_TYPE_DEVICE = @ID_TYPE_DEVICE". A key edited in the DataTable is
                ' therefore never written back.
                If c <> keyColumn Then sets.Add(c & " = @" & c)
            Next
            Using da As New SqliteDataAdapter()
                da.InsertCommand = New SqliteCommand("INSERT INTO " & tableName & " (" & names & ") VALUES (" & pars & ")", _connection)
                ' The WHERE clause uses the key value the row had when it was loaded, which the
                ' Original row version carries.
                da.UpdateCommand = New SqliteCommand("UPDATE " & tableName & " SET " & String.Join(", ", sets.ToArray) & " WHERE " & keyColumn & " = @Original_" & keyColumn, _connection)
                da.DeleteCommand = New SqliteCommand("DELETE FROM " & tableName & " WHERE " & keyColumn & " = @Original_" & keyColumn, _connection)
                For Each c As String In columns
                    ' The third argument maps each parameter to the DataRow column of the same
                    ' name. The current value is sent, so the column names must match the table's
                    ' column names exactly.
                    da.InsertCommand.Parameters.Add(New SqliteParameter("@" & c, DbType.Object, c))
                    da.UpdateCommand.Parameters.Add(New SqliteParameter("@" & c, DbType.Object, c))
                Next
                Dim p As New SqliteParameter("@Original_" & keyColumn, DbType.Object, keyColumn)
                ' Binding to the Original version lets an edited row still find its stored record.
                ' A deleted row's key is also read from the Original version.
                p.SourceVersion = DataRowVersion.Original
                da.UpdateCommand.Parameters.Add(p)
                ' The delete command gets its own parameter object, with the same Original mapping
                ' on the key column.
                p = New SqliteParameter("@Original_" & keyColumn, DbType.Object, keyColumn)
                p.SourceVersion = DataRowVersion.Original
                da.DeleteCommand.Parameters.Add(p)
                ' Each row's state picks the command: Added rows are inserted, Modified rows
                ' updated, Deleted rows deleted, and unchanged rows skipped. The result is the
                ' total of affected rows. Under the usual DbDataAdapter rules, an update or delete
                ' that affects no row raises DBConcurrencyException.
                Return da.Update(dataTable)
            End Using
        End Function
    End Class

    ''' <summary>Device types (typologies), the first level of the catalogue.</summary>
    Public Class ANA_TYPE_DEVICETableAdapter
        Inherits TableAdapterBase

        ''' <summary>
        ''' Fill and GetData share this text, so both return the same columns in the same DESCRI
        ''' order.
        ''' </summary>
        Private Const SelectSql As String = "SELECT DESCRI, ID_TYPE_DEVICE FROM ANA_TYPE_DEVICE"

        Public Overridable Function Fill(ByVal dataTable As TiTotalIRDataSet.ANA_TYPE_DEVICEDataTable) As Integer
            Return FillTable(dataTable, SelectSql & " ORDER BY DESCRI")
        End Function

        ''' <summary>
        ''' GetData always starts from a new, empty table, so ClearBeforeFill makes no difference
        ''' here.
        ''' </summary>
        Public Overridable Function GetData() As TiTotalIRDataSet.ANA_TYPE_DEVICEDataTable
            Dim dt As New TiTotalIRDataSet.ANA_TYPE_DEVICEDataTable
            FillTable(dt, SelectSql & " ORDER BY DESCRI")
            Return dt
        End Function

        Public Overridable Function Update(ByVal dataTable As TiTotalIRDataSet.ANA_TYPE_DEVICEDataTable) As Integer
            ' The key appears both as the match column and in the column list, so inserts write it
            ' while updates leave it out of SET.
            Return UpdateTable(dataTable, "ANA_TYPE_DEVICE", "ID_TYPE_DEVICE", New String() {"ID_TYPE_DEVICE", "DESCRI"})
        End Function

        Public Overridable Function Insert(ByVal ID_TYPE_DEVICE As Guid, ByVal DESCRI As String) As Integer
            Return Execute("INSERT INTO ANA_TYPE_DEVICE (ID_TYPE_DEVICE, DESCRI) VALUES (@p0, @p1)", ID_TYPE_DEVICE, DESCRI)
        End Function

        Public Overridable Function Delete4TypeDevice(ByVal ID_TYPE_DEVICE As Guid) As Integer
            Return Execute("DELETE FROM ANA_TYPE_DEVICE WHERE ID_TYPE_DEVICE = @p0", ID_TYPE_DEVICE)
        End Function

        ''' <summary>
        ''' Only ANA_TYPE_DEVICE is emptied; ANA_BRAND rows that point at the deleted types stay as
        ''' they are.
        ''' </summary>
        Public Overridable Function DeleteALL() As Integer
            Return Execute("DELETE FROM ANA_TYPE_DEVICE")
        End Function

        ''' <summary>Description of the device type the brand belongs to.</summary>
        Public Overridable Function GetDescri4BRAND(ByVal ID_BRAND As Guid) As String
            ' Scalar's Object result becomes a String through the late conversion Option Strict
            ' Off allows. A brand that is not stored, or whose type has no row, gives Nothing.
            Return Scalar("SELECT T.DESCRI FROM ANA_TYPE_DEVICE T INNER JOIN ANA_BRAND B ON B.ID_TYPE_DEVICE = T.ID_TYPE_DEVICE WHERE B.ID_BRAND = @p0", ID_BRAND)
        End Function

        ''' <summary>Number of device types with this description.</summary>
        Public Overridable Function GetTypeDeviceFromDescri(ByVal DESCRI As String) As Integer
            ' The result is a count, not an id. 0 means the description is unused, and 2 or more
            ' means it appears more than once.
            Return Count("SELECT COUNT(*) FROM ANA_TYPE_DEVICE WHERE DESCRI = @p0", DESCRI)
        End Function

        ''' <summary>Id of the device type with this description, or Nothing.</summary>
        Public Overridable Function GetID_TYPE_DEVICEFromDescri(ByVal DESCRI As String) As Object
            ' With several matching rows, the id returned is whichever row SQLite yields first,
            ' since the query has no ORDER BY.
            Return Scalar("SELECT ID_TYPE_DEVICE FROM ANA_TYPE_DEVICE WHERE DESCRI = @p0", DESCRI)
        End Function
    End Class

    ''' <summary>Brands, each under a device type.</summary>
    Public Class ANA_BRANDTableAdapter
        Inherits TableAdapterBase

        Private Const SelectSql As String = "SELECT ID_BRAND, DESCRI, ID_TYPE_DEVICE FROM ANA_BRAND"

        Public Overridable Function Fill(ByVal dataTable As TiTotalIRDataSet.ANA_BRANDDataTable) As Integer
            Return FillTable(dataTable, SelectSql & " ORDER BY DESCRI")
        End Function

        Public Overridable Function GetData() As TiTotalIRDataSet.ANA_BRANDDataTable
            Dim dt As New TiTotalIRDataSet.ANA_BRANDDataTable
            FillTable(dt, SelectSql & " ORDER BY DESCRI")
            Return dt
        End Function

        Public Overridable Function Update(ByVal dataTable As TiTotalIRDataSet.ANA_BRANDDataTable) As Integer
            ' The column list matches SelectSql, so a table filled by Fill can be written back
            ' through this method.
            Return UpdateTable(dataTable, "ANA_BRAND", "ID_BRAND", New String() {"ID_BRAND", "DESCRI", "ID_TYPE_DEVICE"})
        End Function

        Public Overridable Function Insert(ByVal ID_BRAND As Guid, ByVal DESCRI As String, ByVal ID_TYPE_DEVICE As Guid) As Integer
            Return Execute("INSERT INTO ANA_BRAND (ID_BRAND, DESCRI, ID_TYPE_DEVICE) VALUES (@p0, @p1, @p2)", ID_BRAND, DESCRI, ID_TYPE_DEVICE)
        End Function

        Public Overridable Function Delete4Brand(ByVal ID_BRAND As Guid) As Integer
            ' Only the brand row is deleted; its remote controls in ANA_REMOTE_COMMAND are
            ' untouched.
            Return Execute("DELETE FROM ANA_BRAND WHERE ID_BRAND = @p0", ID_BRAND)
        End Function

        Public Overridable Function DeleteALL() As Integer
            Return Execute("DELETE FROM ANA_BRAND")
        End Function

        ''' <summary>Description of the brand (a scalar query, despite its name).</summary>
        Public Overridable Function FillByID_BRAND(ByVal ID_BRAND As Guid) As String
            ' The result is Nothing when the brand is not stored or its description is NULL.
            Return Scalar("SELECT DESCRI FROM ANA_BRAND WHERE ID_BRAND = @p0", ID_BRAND)
        End Function

        Public Overridable Function GetNumBrand4TypeDevice(ByVal ID_TYPE_DEVICE As Guid) As Integer
            ' The result is 0 when the type has no brands. Types that do not exist also give 0.
            Return Count("SELECT COUNT(*) FROM ANA_BRAND WHERE ID_TYPE_DEVICE = @p0", ID_TYPE_DEVICE)
        End Function

        ''' <summary>Number of brands with this description under the device type.</summary>
        Public Overridable Function GetBrandFromDescri(ByVal DESCRI As String, ByVal ID_TYPE_DEVICE As Guid) As Integer
            ' The count is limited to one type, so the same brand name under another type is not
            ' counted.
            Return Count("SELECT COUNT(*) FROM ANA_BRAND WHERE DESCRI = @p0 AND ID_TYPE_DEVICE = @p1", DESCRI, ID_TYPE_DEVICE)
        End Function

        Public Overridable Function GetID_BRANDFromDescri(ByVal DESCRI As String) As Object
            ' Unlike GetBrandFromDescri this search is not limited to a type. A name used under
            ' two types gives whichever id SQLite yields first.
            Return Scalar("SELECT ID_BRAND FROM ANA_BRAND WHERE DESCRI = @p0", DESCRI)
        End Function
    End Class

    ''' <summary>Remote controls, each under a brand, with the carrier frequency and duty.</summary>
    Public Class ANA_REMOTE_COMMANDTableAdapter
        Inherits TableAdapterBase

        ''' <summary>
        ''' FREQUENCY and DUTY are not selected, so filled tables do not carry them. They are read
        ''' and written through GetFreq, GetDuty and UpdateParam4ID_REMOTE_COMMAND.
        ''' </summary>
        Private Const SelectSql As String = "SELECT ID_REMOTE_COMMAND, MODEL, DESCRI, ID_BRAND, NOTE FROM ANA_REMOTE_COMMAND"

        Public Overridable Function Fill(ByVal dataTable As TiTotalIRDataSet.ANA_REMOTE_COMMANDDataTable) As Integer
            Return FillTable(dataTable, SelectSql & " ORDER BY MODEL")
        End Function

        Public Overridable Function FillByID_BRAND(ByVal dataTable As TiTotalIRDataSet.ANA_REMOTE_COMMANDDataTable, ByVal ID_BRAND As Guid) As Integer
            Return FillTable(dataTable, SelectSql & " WHERE ID_BRAND = @p0 ORDER BY MODEL", ID_BRAND)
        End Function

        Public Overridable Function Update(ByVal dataTable As TiTotalIRDataSet.ANA_REMOTE_COMMANDDataTable) As Integer
            ' This column list also leaves out FREQUENCY and DUTY, so a batch update never changes
            ' them.
            Return UpdateTable(dataTable, "ANA_REMOTE_COMMAND", "ID_REMOTE_COMMAND", New String() {"ID_REMOTE_COMMAND", "MODEL", "DESCRI", "ID_BRAND", "NOTE"})
        End Function

        ''' <summary>
        ''' Rewrites one remote control; the original values pick the row (optimistic check).
        ''' </summary>
        Public Overridable Function Update(ByVal ID_REMOTE_COMMAND As Guid, ByVal MODEL As String, ByVal DESCRI As String, ByVal ID_BRAND As Guid, ByVal NOTE As String, _
                                           ByVal Original_ID_REMOTE_COMMAND As Guid, ByVal Original_MODEL As String, ByVal Original_DESCRI As String, ByVal Original_ID_BRAND As Guid) As Integer
            ' MODEL and DESCRI are compared with IS, which treats NULL as equal to NULL, so an
            ' original Nothing still finds a row whose value is NULL. The ids use =, and NOTE is
            ' not checked at all. A result of 0 means the row was changed or removed since it was
            ' read.
            Return Execute("UPDATE ANA_REMOTE_COMMAND SET ID_REMOTE_COMMAND = @p0, MODEL = @p1, DESCRI = @p2, ID_BRAND = @p3, NOTE = @p4 " & _
                           "WHERE ID_REMOTE_COMMAND = @p5 AND MODEL IS @p6 AND DESCRI IS @p7 AND ID_BRAND = @p8", _
                           ID_REMOTE_COMMAND, MODEL, DESCRI, ID_BRAND, NOTE, Original_ID_REMOTE_COMMAND, Original_MODEL, Original_DESCRI, Original_ID_BRAND)
        End Function

        Public Overridable Function Insert(ByVal ID_REMOTE_COMMAND As Guid, ByVal MODEL As String, ByVal DESCRI As String, ByVal ID_BRAND As Guid, ByVal NOTE As String) As Integer
            Return Execute("INSERT INTO ANA_REMOTE_COMMAND (ID_REMOTE_COMMAND, MODEL, DESCRI, ID_BRAND, NOTE) VALUES (@p0, @p1, @p2, @p3, @p4)", _
                           ID_REMOTE_COMMAND, MODEL, DESCRI, ID_BRAND, NOTE)
        End Function

        Public Overridable Function UpdateParam4ID_REMOTE_COMMAND(ByVal FREQUENCY As Object, ByVal DUTY As Object, ByVal ID_REMOTE_COMMAND As Guid) As Integer
            ' Both values are Object, so passing Nothing stores NULL through MakeCommand.
            Return Execute("UPDATE ANA_REMOTE_COMMAND SET FREQUENCY = @p0, DUTY = @p1 WHERE ID_REMOTE_COMMAND = @p2", FREQUENCY, DUTY, ID_REMOTE_COMMAND)
        End Function

        Public Overridable Function Delete4RemoteCommand(ByVal ID_REMOTE_COMMAND As Guid) As Integer
            ' Only the remote control row is deleted. Its commands are removed separately by
            ' ANA_COMMANDTableAdapter.Delete4RemoteCommand.
            Return Execute("DELETE FROM ANA_REMOTE_COMMAND WHERE ID_REMOTE_COMMAND = @p0", ID_REMOTE_COMMAND)
        End Function

        Public Overridable Function DeleteALL() As Integer
            Return Execute("DELETE FROM ANA_REMOTE_COMMAND")
        End Function

        Public Overridable Function GetFreq(ByVal ID_REMOTE_COMMAND As Guid) As Object
            ' The result is Nothing both for an unknown remote and for a NULL frequency.
            Return Scalar("SELECT FREQUENCY FROM ANA_REMOTE_COMMAND WHERE ID_REMOTE_COMMAND = @p0", ID_REMOTE_COMMAND)
        End Function

        Public Overridable Function GetDuty(ByVal ID_REMOTE_COMMAND As Guid) As Object
            Return Scalar("SELECT DUTY FROM ANA_REMOTE_COMMAND WHERE ID_REMOTE_COMMAND = @p0", ID_REMOTE_COMMAND)
        End Function

        Public Overridable Function GetNumRemote4Brand(ByVal ID_BRAND As Guid) As Integer
            Return Count("SELECT COUNT(*) FROM ANA_REMOTE_COMMAND WHERE ID_BRAND = @p0", ID_BRAND)
        End Function

        Public Overridable Function GetID_REMOTE_COMMANDFromDescri(ByVal MODEL As String) As Object
            ' The match is on MODEL, not DESCRI. With duplicate models the first row SQLite yields
            ' wins.
            Return Scalar("SELECT ID_REMOTE_COMMAND FROM ANA_REMOTE_COMMAND WHERE MODEL = @p0", MODEL)
        End Function
    End Class

    ''' <summary>Device commands (learned IR frames), each under a remote control.</summary>
    Public Class ANA_COMMANDTableAdapter
        Inherits TableAdapterBase

        ''' <summary>
        ''' The eight columns here match the list in Update, so filled rows can be written back
        ''' whole.
        ''' </summary>
        Private Const SelectSql As String = "SELECT ID_COMMAND, DESCRI, ID_REMOTE_COMMAND, PARAM_DATA, ROW_DATA, FREQUENCY, DUTY, SELECTED FROM ANA_COMMAND"

        Public Overridable Function Fill(ByVal dataTable As TiTotalIRDataSet.ANA_COMMANDDataTable) As Integer
            Return FillTable(dataTable, SelectSql & " ORDER BY DESCRI")
        End Function

        Public Overridable Function FillByID_REMOTE_COMMAND(ByVal dataTable As TiTotalIRDataSet.ANA_COMMANDDataTable, ByVal ID_REMOTE_COMMAND As Guid) As Integer
            Return FillTable(dataTable, SelectSql & " WHERE ID_REMOTE_COMMAND = @p0 ORDER BY DESCRI", ID_REMOTE_COMMAND)
        End Function

        Public Overridable Function FillByID_COMMAND(ByVal dataTable As TiTotalIRDataSet.ANA_COMMANDDataTable, ByVal ID_COMMAND As Guid) As Integer
            ' This fill has no ORDER BY, unlike the fill by remote control.
            Return FillTable(dataTable, SelectSql & " WHERE ID_COMMAND = @p0", ID_COMMAND)
        End Function

        Public Overridable Function GetDataByID_REMOTE_COMMAND(ByVal ID_REMOTE_COMMAND As Guid) As TiTotalIRDataSet.ANA_COMMANDDataTable
            Dim dt As New TiTotalIRDataSet.ANA_COMMANDDataTable
            ' The same query as FillByID_REMOTE_COMMAND, but run into a new table, so
            ' ClearBeforeFill makes no difference.
            FillTable(dt, SelectSql & " WHERE ID_REMOTE_COMMAND = @p0 ORDER BY DESCRI", ID_REMOTE_COMMAND)
            Return dt
        End Function

        Public Overridable Function Update(ByVal dataTable As TiTotalIRDataSet.ANA_COMMANDDataTable) As Integer
            Return UpdateTable(dataTable, "ANA_COMMAND", "ID_COMMAND", New String() {"ID_COMMAND", "DESCRI", "ID_REMOTE_COMMAND", "PARAM_DATA", "ROW_DATA", "FREQUENCY", "DUTY", "SELECTED"})
        End Function

        Public Overridable Function Insert(ByVal ID_COMMAND As Guid, ByVal DESCRI As Object, ByVal ID_REMOTE_COMMAND As Object, ByVal PARAM_DATA As Object, ByVal ROW_DATA As Object, _
                                           ByVal FREQUENCY As Object, ByVal DUTY As Object, ByVal SELECTED As Boolean) As Integer
            ' Every Object argument may be Nothing, which stores NULL in that column.
            Return Execute("INSERT INTO ANA_COMMAND (ID_COMMAND, DESCRI, ID_REMOTE_COMMAND, PARAM_DATA, ROW_DATA, FREQUENCY, DUTY, SELECTED) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7)", _
                           ID_COMMAND, DESCRI, ID_REMOTE_COMMAND, PARAM_DATA, ROW_DATA, FREQUENCY, DUTY, SELECTED)
        End Function

        Public Overridable Function Delete4Command(ByVal ID_COMMAND As Guid) As Integer
            Return Execute("DELETE FROM ANA_COMMAND WHERE ID_COMMAND = @p0", ID_COMMAND)
        End Function

        Public Overridable Function Delete4RemoteCommand(ByVal ID_REMOTE_COMMAND As Guid) As Integer
            ' This removes all commands of one remote control and returns how many were removed.
            Return Execute("DELETE FROM ANA_COMMAND WHERE ID_REMOTE_COMMAND = @p0", ID_REMOTE_COMMAND)
        End Function

        Public Overridable Function DeleteALL() As Integer
            Return Execute("DELETE FROM ANA_COMMAND")
        End Function

        Public Overridable Function UpdateDeselectAll(ByVal SELECTED As Boolean) As Integer
            ' Despite its name, this sets every row to the given value, so True marks all commands
            ' as selected.
            Return Execute("UPDATE ANA_COMMAND SET SELECTED = @p0", SELECTED)
        End Function

        Public Overridable Function UpdateSelected(ByVal SELECTED As Boolean, ByVal ID_COMMAND As Guid) As Integer
            Return Execute("UPDATE ANA_COMMAND SET SELECTED = @p0 WHERE ID_COMMAND = @p1", SELECTED, ID_COMMAND)
        End Function

        ''' <summary>Marks as selected every command that stands in the selection table.</summary>
        Public Overridable Function Select4Import(ByVal SELECTED As Boolean) As Integer
            ' Rows not in SELECTED_COMMAND keep their flag. To make the flags match
            ' SELECTED_COMMAND exactly, call UpdateDeselectAll(False) first.
            Return Execute("UPDATE ANA_COMMAND SET SELECTED = @p0 WHERE ID_COMMAND IN (SELECT ID_COMMAND FROM SELECTED_COMMAND)", SELECTED)
        End Function

        Public Overridable Function UpdateParamData(ByVal PARAM_DATA As Byte(), ByVal ID_COMMAND As Guid) As Integer
            Return Execute("UPDATE ANA_COMMAND SET PARAM_DATA = @p0 WHERE ID_COMMAND = @p1", PARAM_DATA, ID_COMMAND)
        End Function

        Public Overridable Function GetParamData(ByVal ID_COMMAND As Guid) As Byte()
            ' Option Strict Off turns the Object into Byte() when the function returns. A missing
            ' row or NULL gives Nothing.
            Return Scalar("SELECT PARAM_DATA FROM ANA_COMMAND WHERE ID_COMMAND = @p0", ID_COMMAND)
        End Function

        Public Overridable Function GetRowData(ByVal ID_COMMAND As Guid) As Byte()
            ' Same conversion and Nothing rule as GetParamData, but for ROW_DATA.
            Return Scalar("SELECT ROW_DATA FROM ANA_COMMAND WHERE ID_COMMAND = @p0", ID_COMMAND)
        End Function

        Public Overridable Function GetFreq(ByVal ID_COMMAND As Guid) As Object
            ' The result is Nothing both for an unknown command and for a NULL frequency.
            Return Scalar("SELECT FREQUENCY FROM ANA_COMMAND WHERE ID_COMMAND = @p0", ID_COMMAND)
        End Function

        Public Overridable Function GetDuty(ByVal ID_COMMAND As Guid) As Object
            Return Scalar("SELECT DUTY FROM ANA_COMMAND WHERE ID_COMMAND = @p0", ID_COMMAND)
        End Function

        ''' <summary>Remote control of the command, or Nothing when the command is not stored.</summary>
        Public Overridable Function GetID_REMOTE_COMMANDFromID_COMMAND(ByVal ID_COMMAND As Guid) As Object
            ' Nothing also results when the command exists but has a NULL remote control.
            Return Scalar("SELECT ID_REMOTE_COMMAND FROM ANA_COMMAND WHERE ID_COMMAND = @p0", ID_COMMAND)
        End Function

        Public Overridable Function GetNumCommand4RemoteCommand(ByVal ID_REMOTE_COMMAND As Guid) As Integer
            Return Count("SELECT COUNT(*) FROM ANA_COMMAND WHERE ID_REMOTE_COMMAND = @p0", ID_REMOTE_COMMAND)
        End Function

        Public Overridable Function GetNumCMDbyFreqDuty(ByVal FREQUENCY As Integer, ByVal DUTY As Integer, ByVal ID_REMOTE_COMMAND As Guid) As Integer
            ' This uses =, so a row with NULL frequency or duty never counts, whatever values are
            ' passed in.
            Return Count("SELECT COUNT(*) FROM ANA_COMMAND WHERE FREQUENCY = @p0 AND DUTY = @p1 AND ID_REMOTE_COMMAND = @p2", FREQUENCY, DUTY, ID_REMOTE_COMMAND)
        End Function

        ''' <summary>
        ''' Number of selected (imported) commands whose frequency or duty differs from the same
        ''' command in the catalogue.
        ''' </summary>
        Public Overridable Function GetNumFreqDutyDifferent() As Integer
            ' The inner join counts only commands present in both tables. IS NOT compares NULL
            ' safely: a NULL catalogue frequency against 38000 counts as different, while NULL
            ' against NULL does not.
            Return Count("SELECT COUNT(*) FROM SELECTED_COMMAND S INNER JOIN ANA_COMMAND A ON A.ID_COMMAND = S.ID_COMMAND " & _
                         "WHERE A.FREQUENCY IS NOT S.FREQUENCY OR A.DUTY IS NOT S.DUTY")
        End Function
    End Class

    ''' <summary>
    ''' The commands selected for the host program, with the catalogue data they carry (a
    ''' selected command may come from an import and not stand in the catalogue).
    ''' </summary>
    Public Class SELECTED_COMMANDTableAdapter
        Inherits TableAdapterBase

        ''' <summary>
        ''' Unlike the catalogue tables, each row carries its own copy of the names and frames, so
        ''' it can stand without a matching ANA_COMMAND row.
        ''' </summary>
        Private Const SelectSql As String = "SELECT MODEL, ID_COMMAND, ANA_TYPE_DEVICE_DESCRI, ANA_BRAND_DESCRI, ANA_COMMAND_DESCRI, IMPORTED, PARAM_DATA, ROW_DATA, FREQUENCY, DUTY FROM SELECTED_COMMAND"

        Public Overridable Function Fill(ByVal dataTable As TiTotalIRDataSet.SELECTED_COMMANDDataTable) As Integer
            ' Rows come sorted type, brand, model, then command name.
            Return FillTable(dataTable, SelectSql & " ORDER BY ANA_TYPE_DEVICE_DESCRI, ANA_BRAND_DESCRI, MODEL, ANA_COMMAND_DESCRI")
        End Function

        Public Overridable Function Fill4Import(ByVal dataTable As TiTotalIRDataSet.SELECTED_COMMANDDataTable, ByVal ID_COMMAND As Guid) As Integer
            Return FillTable(dataTable, SelectSql & " WHERE ID_COMMAND = @p0", ID_COMMAND)
        End Function

        ''' <summary>Selected commands whose frequency or duty differs from the catalogue's.</summary>
        Public Overridable Function FillByNewImport(ByVal dataTable As TiTotalIRDataSet.SELECTED_COMMANDDataTable) As Integer
            ' The condition is the same as in GetNumFreqDutyDifferent, so with ClearBeforeFill on,
            ' the rows loaded equal that count.
            Return FillTable(dataTable, "SELECT S.MODEL, S.ID_COMMAND, S.ANA_TYPE_DEVICE_DESCRI, S.ANA_BRAND_DESCRI, S.ANA_COMMAND_DESCRI, S.IMPORTED, S.PARAM_DATA, S.ROW_DATA, S.FREQUENCY, S.DUTY " & _
                             "FROM SELECTED_COMMAND S INNER JOIN ANA_COMMAND A ON A.ID_COMMAND = S.ID_COMMAND WHERE A.FREQUENCY IS NOT S.FREQUENCY OR A.DUTY IS NOT S.DUTY")
        End Function

        Public Overridable Function GetNumSelectedCmd() As Integer
            Return Count("SELECT COUNT(*) FROM SELECTED_COMMAND")
        End Function

        Public Overridable Function InsertSELECT_COMMAND(ByVal ID_COMMAND As Guid) As Integer
            ' Only the id and IMPORTED = 0 are written. The other columns stay NULL until
            ' UpdateALLData copies them from the catalogue.
            Return Execute("INSERT INTO SELECTED_COMMAND (ID_COMMAND, IMPORTED) VALUES (@p0, 0)", ID_COMMAND)
        End Function

        Public Overridable Function InsertImportData(ByVal ID_COMMAND As Guid, ByVal ANA_COMMAND_DESCRI As String, ByVal MODEL As String, ByVal ANA_BRAND_DESCRI As String, _
                                                     ByVal ANA_TYPE_DEVICE_DESCRI As String, ByVal PARAM_DATA As Byte(), ByVal ROW_DATA As Byte(), _
                                                     ByVal FREQUENCY As Integer, ByVal DUTY As Integer, ByVal IMPORTED As Boolean) As Integer
            ' Unlike InsertSELECT_COMMAND, this fills every column from the caller's values, so
            ' the row does not need the catalogue.
            Return Execute("INSERT INTO SELECTED_COMMAND (ID_COMMAND, ANA_COMMAND_DESCRI, MODEL, ANA_BRAND_DESCRI, ANA_TYPE_DEVICE_DESCRI, PARAM_DATA, ROW_DATA, FREQUENCY, DUTY, IMPORTED) " & _
                           "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9)", _
                           ID_COMMAND, ANA_COMMAND_DESCRI, MODEL, ANA_BRAND_DESCRI, ANA_TYPE_DEVICE_DESCRI, PARAM_DATA, ROW_DATA, FREQUENCY, DUTY, IMPORTED)
        End Function

        Public Overridable Function DeleteSELECT_COMMAND(ByVal ID_COMMAND As Guid) As Integer
            Return Execute("DELETE FROM SELECTED_COMMAND WHERE ID_COMMAND = @p0", ID_COMMAND)
        End Function

        Public Overridable Function DeleteALL() As Integer
            Return Execute("DELETE FROM SELECTED_COMMAND")
        End Function

        ''' <summary>
        ''' Copies into every selected command the catalogue data of the same command (type, brand,
        ''' model, name, frames, frequency, duty); a selected command that the catalogue does not
        ''' hold is marked IMPORTED.
        ''' </summary>
        Public Overridable Function UpdateALLData() As Integer
            ' IMPORTED becomes the result of NOT IN: 1 when the catalogue lacks the command, 0
            ' when it has it. On a closed connection, this statement and the next each open and
            ' close it on their own.
            Execute("UPDATE SELECTED_COMMAND SET IMPORTED = (ID_COMMAND NOT IN (SELECT ID_COMMAND FROM ANA_COMMAND))")
            ' Only rows whose command is in the catalogue are rewritten, so imported rows keep
            ' their own data. Each column is read by its own correlated subquery. If the command's
            ' remote control, brand or type row is missing, the inner join finds nothing and that
            ' name column becomes NULL. The result counts only this second statement.
            Return Execute("UPDATE SELECTED_COMMAND SET " & _
                "ANA_COMMAND_DESCRI = (SELECT A.DESCRI FROM ANA_COMMAND A WHERE A.ID_COMMAND = SELECTED_COMMAND.ID_COMMAND), " & _
                "PARAM_DATA = (SELECT A.PARAM_DATA FROM ANA_COMMAND A WHERE A.ID_COMMAND = SELECTED_COMMAND.ID_COMMAND), " & _
                "ROW_DATA = (SELECT A.ROW_DATA FROM ANA_COMMAND A WHERE A.ID_COMMAND = SELECTED_COMMAND.ID_COMMAND), " & _
                "FREQUENCY = (SELECT A.FREQUENCY FROM ANA_COMMAND A WHERE A.ID_COMMAND = SELECTED_COMMAND.ID_COMMAND), " & _
                "DUTY = (SELECT A.DUTY FROM ANA_COMMAND A WHERE A.ID_COMMAND = SELECTED_COMMAND.ID_COMMAND), " & _
                "MODEL = (SELECT R.MODEL FROM ANA_COMMAND A INNER JOIN ANA_REMOTE_COMMAND R ON R.ID_REMOTE_COMMAND = A.ID_REMOTE_COMMAND WHERE A.ID_COMMAND = SELECTED_COMMAND.ID_COMMAND), " & _
                "ANA_BRAND_DESCRI = (SELECT B.DESCRI FROM ANA_COMMAND A INNER JOIN ANA_REMOTE_COMMAND R ON R.ID_REMOTE_COMMAND = A.ID_REMOTE_COMMAND " & _
                    "INNER JOIN ANA_BRAND B ON B.ID_BRAND = R.ID_BRAND WHERE A.ID_COMMAND = SELECTED_COMMAND.ID_COMMAND), " & _
                "ANA_TYPE_DEVICE_DESCRI = (SELECT T.DESCRI FROM ANA_COMMAND A INNER JOIN ANA_REMOTE_COMMAND R ON R.ID_REMOTE_COMMAND = A.ID_REMOTE_COMMAND " & _
                    "INNER JOIN ANA_BRAND B ON B.ID_BRAND = R.ID_BRAND INNER JOIN ANA_TYPE_DEVICE T ON T.ID_TYPE_DEVICE = B.ID_TYPE_DEVICE WHERE A.ID_COMMAND = SELECTED_COMMAND.ID_COMMAND) " & _
                "WHERE ID_COMMAND IN (SELECT ID_COMMAND FROM ANA_COMMAND)")
        End Function

        ''' <summary>Writes the imported frames, frequency and duty over the catalogue's command.</summary>
        Public Overridable Function UpdateCMDDB() As Integer
            ' This copies in the opposite direction from UpdateALLData and only for catalogue
            ' commands that are also selected. DESCRI, SELECTED and the remote control are left as
            ' they are. The result is the number of catalogue rows rewritten.
            Return Execute("UPDATE ANA_COMMAND SET " & _
                "PARAM_DATA = (SELECT S.PARAM_DATA FROM SELECTED_COMMAND S WHERE S.ID_COMMAND = ANA_COMMAND.ID_COMMAND), " & _
                "ROW_DATA = (SELECT S.ROW_DATA FROM SELECTED_COMMAND S WHERE S.ID_COMMAND = ANA_COMMAND.ID_COMMAND), " & _
                "FREQUENCY = (SELECT S.FREQUENCY FROM SELECTED_COMMAND S WHERE S.ID_COMMAND = ANA_COMMAND.ID_COMMAND), " & _
                "DUTY = (SELECT S.DUTY FROM SELECTED_COMMAND S WHERE S.ID_COMMAND = ANA_COMMAND.ID_COMMAND) " & _
                "WHERE ID_COMMAND IN (SELECT ID_COMMAND FROM SELECTED_COMMAND)")
        End Function

        Public Overridable Function UpdateFreqDutyByID_COMMAND(ByVal FREQUENCY As Integer, ByVal DUTY As Integer, ByVal ID_COMMAND As Guid) As Integer
            ' Only the selected copy changes; the catalogue's command keeps its own values until
            ' UpdateCMDDB runs.
            Return Execute("UPDATE SELECTED_COMMAND SET FREQUENCY = @p0, DUTY = @p1 WHERE ID_COMMAND = @p2", FREQUENCY, DUTY, ID_COMMAND)
        End Function

        Public Overridable Function UpdateID_COMMAND(ByVal ID_COMMAND As Guid, ByVal Original_ID_COMMAND As Guid) As Integer
            ' This re-keys one selected row. The result is 0 when no row had the original id.
            Return Execute("UPDATE SELECTED_COMMAND SET ID_COMMAND = @p0 WHERE ID_COMMAND = @p1", ID_COMMAND, Original_ID_COMMAND)
        End Function
    End Class

    ''' <summary>The catalogue's signature: which library wrote the file, and its version.</summary>
    Public Class ANA_DBTableAdapter
        Inherits TableAdapterBase

        ''' <summary>
        ''' Unlike the other adapters there is no Update; the signature is only replaced, through
        ''' DeleteAll and then Insert.
        ''' </summary>
        Private Const SelectSql As String = "SELECT KEY, MAJOR, MINOR, REVISION FROM ANA_DB"

        Public Overridable Function Fill(ByVal dataTable As TiTotalIRDataSet.ANA_DBDataTable) As Integer
            ' This query has no ORDER BY, so with several signature rows their order is whatever
            ' SQLite yields.
            Return FillTable(dataTable, SelectSql)
        End Function

        Public Overridable Function GetData() As TiTotalIRDataSet.ANA_DBDataTable
            Dim dt As New TiTotalIRDataSet.ANA_DBDataTable
            FillTable(dt, SelectSql)
            Return dt
        End Function

        Public Overridable Function Insert(ByVal KEY As String, ByVal MAJOR As Integer, ByVal MINOR As Integer, ByVal REVISION As Integer) As Integer
            ' Insert adds a row without removing others. Running DeleteAll first leaves exactly
            ' one signature row.
            Return Execute("INSERT INTO ANA_DB (KEY, MAJOR, MINOR, REVISION) VALUES (@p0, @p1, @p2, @p3)", KEY, MAJOR, MINOR, REVISION)
        End Function

        Public Overridable Function DeleteAll() As Integer
            Return Execute("DELETE FROM ANA_DB")
        End Function
    End Class

End Namespace
