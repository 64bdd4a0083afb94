' Wraps SQL Server access behind a module that keeps one shared connection string, CS, built by
' the RefreshCS overloads from server, database and authentication settings or supplied whole.
' GetObject, GetDataTable, SetData and FillDataSet each open a new connection from CS or an
' optional CustomCS, bind parameters through GetSQLParamtersFromObjDic, run one command and close
' the connection. When the chosen connection string is empty they return Nothing or 0, or exit,
' without contacting the server. InsertIfNotExist, DeleteUser, ClearTableRecord and GetTablesInfo
' build SQL text and run it through those methods, so a RefreshCS overload must run before them.
' AttachDB and ISDataBaseExist build their own server-level string and also store it in CS.
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports Elranor.Core.LocalSetting
Imports Microsoft

Namespace Sql
Public Module Sql
    ''' <summary>
    ''' Timeouts are in seconds, as SqlCommand.CommandTimeout expects: 3600 is one hour.
    ''' </summary>
    Public Const LongTimeOut As Integer = 3600
    ''' <summary>
    ''' Default command timeout of 300 seconds (five minutes), used by every data method unless the
    ''' caller passes another value.
    ''' </summary>
    Public Const DefaultTimeOut As Integer = 300
    Public IsSqlAuth As Boolean = False
    Friend IsAttahcedDB As Boolean = False
    Public ServerName As String = ""
    Public UserName As String = ""
    Public UserPass As String = ""
    Public DBName As String = ""
    Friend DBPath As String = ""
    ''' <summary>
    ''' Connection string shared by every data method that is not given a CustomCS; an empty value
    ''' makes those methods do nothing.
    ''' </summary>
    Public CS As String = ""
    Public DateFormat As String = ""

    ''' <summary>
    ''' If Row not exit in table insert NewRow
    ''' </summary>
    ''' <param name="tb">Table Name</param>
    ''' <param name="col">Column Name</param>
    ''' <param name="val">Column Value</param>
    Public Sub InsertIfNotExist(tb As String, col As String, val As Object)

        ' The XML literal's Value gives the inner text as plain T-SQL; only @3 is a real
        ' parameter, while @1 and @2 are placeholders replaced as text below.
        Dim sql = (<x>
BEGIN
   IF NOT EXISTS (SELECT * FROM @1 WHERE @2 = @3 )                   
   BEGIN
       INSERT INTO @1 (@2) VALUES (@3)
   END
END
                              </x>).Value
        ' Table and column names cannot be bound as parameters, so they are spliced in: with tb
        ' "Colors" and col "Name" the check reads "SELECT * FROM Colors WHERE Name = @3".
        sql = sql.Replace("@1", tb). _
            Replace("@2", col)

        Dim par As New Dictionary(Of String, Object)
        ' Nothing is sent as DBNull so the parameter is still added; the EXISTS check then
        ' compares the column with NULL.
        par.Add("@3", If(val Is Nothing, DBNull.Value, val))
        SetData(sql, par)
    End Sub

#Region " Data connection "

    ''' <summary>
    ''' Stores every setting in the module fields and rebuilds CS from them. For example, Windows
    ''' authentication, server "SRV" and database "Shop" give "Server=SRV;Integrated
    ''' Security=True;Database=Shop;MultipleActiveResultSets=true".
    ''' </summary>
    Public Sub RefreshCS(IsSQlAuthont As Boolean, IsAttachedDB As Boolean, ServerN As String, DBaseName As String, Optional DBasePath As String = "", Optional UserN As String = "", Optional UserP As String = "")

        IsSqlAuth = IsSQlAuthont
        IsAttahcedDB = IsAttachedDB
        ServerName = ServerN
        UserName = UserN
        UserPass = UserP
        DBName = DBaseName
        DBPath = DBasePath

        '\\ Server Parameters:
        Dim SQlAuthont As String = ";User Id=" & UserName & ";Password=" & UserPass
        Dim WinAuthont As String = ";Integrated Security=True"
        Dim RowSetStr As String = ";MultipleActiveResultSets=true"
        Dim ServerAuthont As String = ""
        If IsSqlAuth Then
            ServerAuthont = SQlAuthont
        Else
            ServerAuthont = WinAuthont
        End If

        Dim DBString As String = Nothing
        ' An attached database is addressed by its file path through AttachDbFileName instead of
        ' by name, so DBName has no effect on CS in that case.
        If Not IsAttahcedDB Then
            DBString = ";Database=" & DBName
        Else
            DBString = ";AttachDbFileName=" & DBPath
        End If


        '\\ Full Connection String

        CS = "Server=" & ServerName & ServerAuthont & DBString & RowSetStr

    End Sub

    Public Sub AttachDB(IsSQlAuthont As Boolean, ServerN As String, DBaseName As String, Optional DBasePath As String = "", Optional UserN As String = "", Optional UserP As String = "")

        ' The name has "]" doubled to fit inside brackets and the path has "'" doubled to fit
        ' inside the quoted literal; the "--" lines stay inside the text as T-SQL comments and are
        ' not executed.
        Dim sql = ("CREATE DATABASE [@DatabaseName] 
    ON (FILENAME = '@Path') --, Main Data File .mdf
   -- (FILENAME = '@LogFileName.ldf'), -- Log file .ldf
   --  (FILENAME = '@SecondaryDataFile.ndf)  -- Optional - any secondary data files
    FOR ATTACH ").Replace("@DatabaseName", Replace(DBaseName, "]", "]]")).Replace("@Path", Replace(DBasePath, "'", "''"))


        '\\ Server Parameters:

        Dim SQlAuthont As String = ";User Id=" & UserN & ";Password=" & UserP
        Dim WinAuthont As String = ";Integrated Security=True"
        Dim RowSetStr As String = ";MultipleActiveResultSets=true"
        Dim ServerAuthont As String = ""
        If IsSQlAuthont Then
            ServerAuthont = SQlAuthont
        Else
            ServerAuthont = WinAuthont
        End If

        ' No database is named here, because the database being attached does not exist yet; this
        ' also replaces the shared CS, so later calls without CustomCS use this server-level
        ' string until a RefreshCS overload runs.
        CS = "Server=" & ServerN & ServerAuthont & RowSetStr

        Using Conn As New SqlConnection(CS)
            Conn.Open()
            Dim cmd As New SqlCommand(sql, Conn)
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = DefaultTimeOut

            cmd.ExecuteNonQuery()
            Conn.Close()
        End Using

    End Sub

    ''' <summary>
    ''' Connects at server level, without a database, and checks the name with db_id; like AttachDB
    ''' it overwrites the shared CS.
    ''' </summary>
    Public Function ISDataBaseExist(IsSQlAuthont As Boolean, ServerN As String, DBaseName As String, Optional UserN As String = "", Optional UserP As String = "") As Boolean

        ' When db_id returns null no SELECT runs, so ExecuteScalar returns Nothing and the
        ' function falls through to False.
        Dim sql = "if db_id(@DBName) is not null select 'Exist' "

        '\\ Server Parameters:

        Dim SQlAuthont As String = ";User Id=" & UserN & ";Password=" & UserP
        Dim WinAuthont As String = ";Integrated Security=True"
        Dim RowSetStr As String = ";MultipleActiveResultSets=true"
        Dim ServerAuthont As String = ""
        If IsSQlAuthont Then
            ServerAuthont = SQlAuthont
        Else
            ServerAuthont = WinAuthont
        End If

        CS = "Server=" & ServerN & ServerAuthont & RowSetStr


        Dim result As Object
        Using Conn As New SqlConnection(CS)
            Conn.Open()
            Dim cmd As New SqlCommand(sql, Conn)
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = DefaultTimeOut
            ' A Nothing name is sent as an empty string, for which db_id finds no database.
            cmd.Parameters.AddWithValue("@DBName", If(DBaseName, ""))

            result = cmd.ExecuteScalar
            Conn.Close()
        End Using

        ' Only the literal "Exist" counts as found; any other outcome, including no result set,
        ' returns False.
        If Not IsDBNull(result) AndAlso result IsNot Nothing Then
            If result = "Exist" Then
                Return True
            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' Reads the connection settings from LocalSetting under fixed keys, passing the local
    ''' defaults, then delegates to the main RefreshCS so that the fields and CS are set in one
    ''' place.
    ''' </summary>
    Public Sub RefreshCS(LocalSetting As LocalSetting.LocalSetting)
        Dim SqlAuthont As Boolean = False
        Dim AthachedDB As Boolean = False
        Dim ServerN As String = ""
        Dim UserN As String = ""
        Dim UserP As String = ""
        Dim DBaseName As String = ""
        Dim DBasePath As String = ""

        ServerN = LocalSetting.AppLSettingsGet("ServerName", ServerN)
        DBaseName = LocalSetting.AppLSettingsGet("DBName", DBaseName)
        DBasePath = LocalSetting.AppLSettingsGet("DBPath", DBasePath)
        SqlAuthont = LocalSetting.AppLSettingsGet("SQlAuthontication", SqlAuthont)
        AthachedDB = LocalSetting.AppLSettingsGet("AthachedDB", AthachedDB)
        UserN = LocalSetting.AppLSettingsGet("UserName", UserN)
        UserP = LocalSetting.AppLSettingsGet("PassWord", UserP)
        '\\ Refresh the Connection string

        RefreshCS(SqlAuthont, AthachedDB, ServerN, DBaseName, DBasePath, UserN, UserP)


    End Sub

    ''' <summary>
    ''' Takes a complete connection string as is; the individual fields such as ServerName and
    ''' DBName are left unchanged.
    ''' </summary>
    Public Sub RefreshCS(_CS As String)
        CS = _CS
    End Sub

#End Region

#Region " Sql Data Functions "

    ''' <summary>
    ''' Returns the first column of the first row, or Nothing when the query yields no rows or no
    ''' connection string is available.
    ''' </summary>
    Public Function GetObject(SQLString As String, Optional ByVal Par As Dictionary(Of String, Object) = Nothing, Optional CustomCS As String = "") As Object

        Dim Constring As String = If(CustomCS = "", CS, CustomCS)
        If Constring = "" Then
            Return Nothing
        End If

        ' Create the connection:
        Using conn As New SqlConnection(Constring)
            If conn.State = ConnectionState.Closed Then conn.Open()

            ' Create the command:
            Dim cmd As New SqlCommand(SQLString, conn)
            cmd.CommandType = CommandType.Text
            cmd.CommandTimeout = DefaultTimeOut

            'Check if there is any Parameter in the sql string
            If Par IsNot Nothing Then
                cmd.GetSQLParamtersFromObjDic(Par)
            End If

            ' Retrieve the Results:
            Dim result = cmd.ExecuteScalar
            conn.Close()

            Return result
        End Using
    End Function

    Public Function GetDataTable(SQLString As String, Optional ByVal par As Dictionary(Of String, Object) = Nothing, Optional CustomCS As String = "", Optional ByVal TimeOut As Nullable(Of Integer) = DefaultTimeOut, Optional TableName As String = Nothing) As DataTable

        Dim Constring As String = If(CustomCS = "", CS, CustomCS)
        If Constring = "" Then
            Return Nothing
        End If
        ' Create the connection:
        Using conn As New SqlConnection(Constring)
            If conn.State = ConnectionState.Closed Then conn.Open()

            ' Create The command
            Dim cmd As New SqlCommand(SQLString, conn)
            ' A Nothing timeout leaves the SqlCommand default in place (30 seconds) rather than
            ' DefaultTimeOut.
            If TimeOut IsNot Nothing Then cmd.CommandTimeout = TimeOut

            'Check if there is any Parameter in the sql string
            If par IsNot Nothing Then
                cmd.GetSQLParamtersFromObjDic(par)
            End If

            'Retrieve Results :
            Dim dt As DataTable
            ' TableName only names the returned DataTable; it does not affect the query.
            If TableName Is Nothing Then
                dt = New DataTable
            Else
                dt = New DataTable(TableName)
            End If

            ' Load reads the whole result set, taking column names and types from the reader,
            ' before the connection closes.
            dt.Load(cmd.ExecuteReader())

            conn.Close()
            Return dt
        End Using
    End Function

    ''' <summary>
    ''' Update, insert, Or delete records And Return the cont of affected records
    ''' </summary>
    Public Function SetData(SQLString As String, Optional ByVal par As Dictionary(Of String, Object) = Nothing, Optional CustomCS As String = "", Optional ByVal TimeOut As Nullable(Of Integer) = DefaultTimeOut) As Int32

        Dim Constring As String = If(CustomCS = "", CS, CustomCS)
        If Constring = "" Then
            Return 0
        End If
        ' Create the connection:
        Using conn As New SqlConnection(Constring)
            If conn.State = ConnectionState.Closed Then conn.Open()

            ' Create the command:
            Dim cmd As New SqlCommand(SQLString, conn)
            If TimeOut IsNot Nothing Then cmd.CommandTimeout = TimeOut

            'Check if there is any Parameter in the sql string
            If par IsNot Nothing Then
                cmd.GetSQLParamtersFromObjDic(par)
            End If
            Dim ReturnValue As Int32
            ' Execute the Command
            ReturnValue = cmd.ExecuteNonQuery

            conn.Close()
            Return ReturnValue
        End Using

    End Function

    Public Sub FillDataSet(ByVal TableN As String, ByVal SQLString As String, ByVal DataSet As DataSet, Optional ByVal par As Dictionary(Of String, Object) = Nothing, Optional ByVal CustomCS As String = "", Optional NotClearBeforeFill As Boolean = False, Optional ByVal TimeOut As Nullable(Of Integer) = DefaultTimeOut)

        Dim Constring As String = If(CustomCS = "", CS, CustomCS)
        If Constring = "" Then
            Exit Sub
        End If
        ' Create the connection:
        Using conn As New SqlConnection(Constring)
            If conn.State = ConnectionState.Closed Then conn.Open()

            ' Create the command:
            Dim cmd As New SqlCommand(SQLString, conn)
            If TimeOut IsNot Nothing Then cmd.CommandTimeout = TimeOut

            'Check if there is any Parameter in the sql string
            If par IsNot Nothing Then
                cmd.GetSQLParamtersFromObjDic(par)
            End If

            Dim da As New SqlDataAdapter(cmd)

            ' By default the target table is emptied first, so the fill replaces its rows instead
            ' of appending; that table must already exist in the DataSet for Clear to be called.
            If NotClearBeforeFill = False Then
                DataSet.Tables(TableN).Clear()
            End If


            ' The connection is already open, so the adapter uses it as is, and the Using block
            ' closes it afterwards.
            da.Fill(DataSet, TableN)
            conn.Close()
        End Using

    End Sub

#End Region

#Region " Sql Server Functions "

    ''' <summary>
    ''' Test the connection to the sql server and returns the result.
    ''' </summary>
    Public Function IsServerConnected(Optional ByVal CustomCS As String = "") As Boolean

        Dim Constring As String = If(CustomCS = "", CS, CustomCS)
        If Constring = "" Then
            ' Nothing converts to False for a Boolean result, so an empty connection string
            ' reports no connection.
            Return Nothing
        End If

        Using testConnection As New SqlConnection(Constring)
                Try
                    testConnection.Open()
                    Return True
                Catch ex As SqlException
                    Return False
                End Try
        End Using

    End Function

    ''' <summary>
    ''' Steps run in order: open sessions are killed first so that the drops are not blocked by
    ''' active connections, then the server login is dropped, then the database user of the same
    ''' name.
    ''' </summary>
    Public Sub DeleteUser(UserName As String)

        '1- Terminating the sessions using this login name 
        Dim loginPar As New Dictionary(Of String, Object)
        loginPar.Add("@LoginName", UserName)
        ' GetDataTable returns Nothing when CS is empty, hence the check before the loop.
        Dim dr As DataTable = GetDataTable(" SELECT session_id FROM sys.dm_exec_sessions WHERE login_name = @LoginName", loginPar)

        If dr IsNot Nothing Then
            For Each dRow As DataRow In dr.Rows
                If Not IsDBNull(dRow(0)) Then
                    ' Session ids come from sys.dm_exec_sessions as numbers and are concatenated
                    ' into KILL, which does not accept a parameter; errors here are not caught.
                    SetData("Kill " & dRow(0) & " ;")
                End If
            Next
        End If


        '2- DROPING LOGIN [USERNAME] 
        Try
            SetData("DROP LOGIN [" & Replace(UserName, "]", "]]") & "];")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try


        '3- DROPING USER [USERNAME] 
        Try
            SetData("DROP USER [" & Replace(UserName, "]", "]]") & "];")
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    Public Function GetLikeWhenSpaceAfterSemicolon(ColumnName As String, ColumnValue As String) As String
        Return String.Format(" {0} like '%, '+ {1} or {0} like '%, '+ {1} +',%' or {0} like  {1} +',%' or {0} = {1} ", ColumnName, ColumnValue)
    End Function

#End Region

#Region " Add Parameters To SQL COMMAND "


    ''' <summary>
    ''' Turns each dictionary entry into a command parameter; keys must carry the "@" prefix used in
    ''' the SQL text.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension()> _
    Public Sub GetSQLParamtersFromObjDic(ByRef cmd As SqlCommand, ByRef par As Dictionary(Of String, Object))

        For Each kvp As KeyValuePair(Of String, Object) In par
            Dim NewValue As Object = If(kvp.Value Is Nothing, DBNull.Value, kvp.Value)

            ' Dates are bound as SqlDbType.DateTime, whose range starts at 1 January 1753, so
            ' earlier dates are raised to that minimum: Date.MinValue (year 1) is sent as
            ' 1753-01-01.
            If kvp.Value IsNot Nothing AndAlso NewValue.GetType = GetType(Date) Then
                Dim SqlMinDate As Date = New Date(1753, 1, 1)
                If NewValue < SqlMinDate Then
                    NewValue = SqlMinDate
                End If
                cmd.Parameters.Add(kvp.Key, SqlDbType.DateTime).Value = NewValue
            Else
                ' Other values, including DBNull for Nothing, let AddWithValue infer the SQL type
                ' from the .NET type.
                cmd.Parameters.AddWithValue(kvp.Key, NewValue)
            End If

        Next

    End Sub

#End Region

#Region " Clear Field - Table record "

    ''' <summary>
    ''' Lists columns of user tables ('U') from the catalog, optionally for one table, ordered by
    ''' table and column name.
    ''' </summary>
    Private Function GetDBColumns(Optional TblName As String = "") As DataTable

        Dim where As New List(Of String)
        Dim par As Dictionary(Of String, Object) = Nothing

        Dim sql As String = "
SELECT OBJECT_SCHEMA_NAME (c.object_id) SchemaName,
        o.Name AS Table_Name, 
        c.Name AS Field_Name,
        t.Name AS Data_Type,
        t.max_length AS Length_Size,
        t.precision AS Precision
FROM sys.columns c 
     INNER JOIN sys.objects o ON o.object_id = c.object_id
     LEFT JOIN  sys.types t on t.user_type_id  = c.user_type_id   

--FH
  
ORDER BY o.Name, c.Name

"

        where.Add(" o.type = 'U' ")

        If TblName <> "" Then
            where.Add(" o.Name = @TblName ")
            par = New Dictionary(Of String, Object)
            par.Add("@TblName", TblName)
        End If


        ' The "--FH" marker becomes the WHERE clause; with TblName "Orders" it reads " where
        ' o.type = 'U'  and  o.Name = @TblName ", and with no name only the type filter remains.
        sql = sql.Replace("--FH", " where " & String.Join(" and ", where))

        Return GetDataTable(sql, par)

    End Function

    ''' <summary>
    ''' Sets every column except the ID column to NULL in one row. For table "T" with columns Id, A
    ''' and B, and ColIDValue 5, it builds "Update T Set  A = NULL  ,  B = NULL  where Id = 5"; the
    ''' result is True when at least one row changed.
    ''' </summary>
    Public Function ClearTableRecord(TblName As String, ColIDName As String, ColIDValue As Integer) As Boolean

        Dim ColumnsNull As New List(Of String)
        ' If no connection string is available, GetDBColumns returns Nothing and an empty table is
        ' used so the loop still runs.
        For Each dbcol As DataRow In If(GetDBColumns(TblName), New DataTable).Rows

            If dbcol("Field_Name") = ColIDName Then ' Exclude Column 
            Else
                ColumnsNull.Add(dbcol("Field_Name") & " = NULL ")
            End If

        Next

        Dim sql = String.Join(" ",
                     "Update " & TblName & " Set ",
                              String.Join(" , ", ColumnsNull),
                              " where ",
                              ColIDName,
                              " = ",
                              ColIDValue
                    )


        Return (SetData(sql) <> 0)


    End Function

#End Region


#Region " Tables Info "

    ''' <summary>
    ''' Takes the first entry of the filtered list; when no table matches, indexing the empty list
    ''' throws ArgumentOutOfRangeException.
    ''' </summary>
    Public Function GetTableInfo(TableName) As TableInfo
        Return GetTablesInfo(TableName)(0)
    End Function

    Public Function GetTablesInfo(Optional TableName As String = Nothing) As List(Of TableInfo)

        ' Sizes add up allocation-unit pages across indexes and partitions; a page is 8 KB, so
        ' 1280 pages give 10240 KB and 10240 / 1024 gives 10.00 MB. The LIKE filter leaves out
        ' tables whose names start with "dt".
        Dim sql = "
SELECT 
    t.NAME AS TableName,
    s.Name AS SchemaName,
    p.rows As RowsCount,
    SUM(a.total_pages) * 8 AS TotalSpaceKB, 
    CAST(ROUND(((SUM(a.total_pages) * 8) / 1024.00), 2) AS NUMERIC(36, 2)) AS TotalSpaceMB,
    SUM(a.used_pages) * 8 AS UsedSpaceKB, 
    CAST(ROUND(((SUM(a.used_pages) * 8) / 1024.00), 2) AS NUMERIC(36, 2)) AS UsedSpaceMB, 
    (SUM(a.total_pages) - SUM(a.used_pages)) * 8 AS UnusedSpaceKB,
    CAST(ROUND(((SUM(a.total_pages) - SUM(a.used_pages)) * 8) / 1024.00, 2) AS NUMERIC(36, 2)) AS UnusedSpaceMB
FROM 
    sys.tables t
INNER JOIN      
    sys.indexes i ON t.OBJECT_ID = i.object_id
INNER JOIN 
    sys.partitions p ON i.object_id = p.OBJECT_ID AND i.index_id = p.index_id
INNER JOIN 
    sys.allocation_units a ON p.partition_id = a.container_id
LEFT OUTER JOIN 
    sys.schemas s ON t.schema_id = s.schema_id
WHERE 
    t.NAME NOT LIKE 'dt%' 
    AND t.is_ms_shipped = 0
    AND i.OBJECT_ID > 255
    --@Filter
GROUP BY 
    t.Name, s.Name, p.Rows
ORDER BY 
    TotalSpaceMB DESC, t.Name"

        Dim par As Dictionary(Of String, Object) = Nothing
        ' In VB an empty string equals Nothing, so both skip the name filter and return every user
        ' table.
        If Not TableName = Nothing Then
            sql = sql.Replace("--@Filter", "AND t.name = @TableName")
            par = New Dictionary(Of String, Object)
            par.Add("@TableName", TableName)
        End If
        Dim dt = If(GetDataTable(sql, par), New DataTable)
        Dim Result As New List(Of TableInfo)
        ' Only the name, row count and total size columns are copied into TableInfo; the schema,
        ' used and unused sizes are read but dropped.
        For Each dr In dt.Rows
            Dim ti As New TableInfo
            ti.TableName = dr("TableName")
            ti.RowsCount = dr("RowsCount")
            ti.TotalSpaceKB = dr("TotalSpaceKB")
            ti.TotalSpaceMB = dr("TotalSpaceMB")
            Result.Add(ti)
        Next

        Return Result

    End Function

#End Region

End Module

''' <summary>
''' Holds one row of GetTablesInfo: the table name, its row count and its reserved space in KB and
''' in MB rounded to two decimals.
''' </summary>
Public Class TableInfo
    Property TableName As String
    Property RowsCount As Integer
    Property TotalSpaceKB As Integer
    Property TotalSpaceMB As Decimal
End Class


End Namespace
