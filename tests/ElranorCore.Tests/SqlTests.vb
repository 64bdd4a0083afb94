Imports System.Data.SqlClient
Imports System.IO
Imports Elranor.Core.Sql

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The clinic database on the SQL Server stand-in, attached once per run through Sql.AttachDB.</summary>
Public Module ClinicDb
    ''' <summary>
    ''' These are the server and login shared by every database test here and by
    ''' DeleteUserEndsTheLoginAndItsSessions.
    ''' </summary>
    Public Const Server = "127.0.0.1", User = "elranor", Pass = "Elranor.2026"
    ''' <summary>
    ''' Stays Nothing until the first Name call, then holds the one database name for the whole run.
    ''' </summary>
    Private DbName As String

    Public ReadOnly Property SchemaPath As String
        Get
            Dim Dir = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            ' Walks up the parent folders from the test output until one holds Elranor.sln, the
            ' root the schema path is built from.
            Do Until File.Exists(Path.Combine(Dir.FullName, "Elranor.sln"))
                Dir = Dir.Parent
            Loop
            Return Path.Combine(Dir.FullName, "003_ElranorClinicData", "ElranorClinic.sql")
        End Get
    End Property

    ''' <summary>Attaches the database on first use and points Sql.CS at it.</summary>
    Public Function Name() As String
        If DbName Is Nothing Then
            ' A timestamp down to the millisecond gives each run a new database, so rows left by
            ' an earlier run are never seen.
            DbName = "ClinicTest" & Date.Now.ToString("MMddHHmmssfff")
            Sql.Sql.AttachDB(True, Server, DbName, SchemaPath, User, Pass)
        End If
        ' RefreshCS runs on every call, so Sql.CS points back at the test database even after a
        ' test has pointed it somewhere else.
        Sql.Sql.RefreshCS(True, False, Server, DbName, "", User, Pass)
        Return DbName
    End Function
End Module

''' <summary>
''' Parallel runs are turned off for the whole assembly, because these tests share one database and
''' the global CS.
''' </summary>
Public Class SqlTests
    <Fact>
    Public Sub AttachedDatabaseExists()
        Dim Db = ClinicDb.Name()
        Assert.True(ISDataBaseExist(True, Server, Db, User, Pass))
        Assert.False(ISDataBaseExist(True, Server, Db & "_missing", User, Pass))
    End Sub

    <Fact>
    Public Sub RefreshCSReadsTheLocalSetting()
        Dim Db = ClinicDb.Name()
        Dim Saved As New LocalSetting.LocalSetting("SqlTests", Path.GetTempPath())
        ' The keys are spelled as LocalSetting stores them. AthachedDB False selects the server
        ' database named by DBName.
        For Each kv In {("ServerName", Server), ("SQlAuthontication", "True"), ("UserName", User), ("PassWord", Pass), ("AthachedDB", "False"), ("DBName", Db)}
            Saved.AppLSettingsSet(kv.Item1, kv.Item2)
        Next
        Saved.SaveLocalSettings()
        ' A second LocalSetting with the same name and folder reads the saved file, so the save
        ' and the load are both checked.
        Dim Loaded As New LocalSetting.LocalSetting("SqlTests", Path.GetTempPath())
        Loaded.LoadLocalSetting()
        Sql.Sql.RefreshCS(Loaded)
        Assert.Equal("Server=127.0.0.1;User Id=elranor;Password=Elranor.2026;Database=" & Db & ";MultipleActiveResultSets=true", CS)
        Assert.Equal(1, CInt(GetObject("select 1")))
    End Sub

    <Fact>
    Public Sub DataFunctionsWriteAndReadRows()
        ClinicDb.Name()
        ' Ticks make the Name unique, so the row counts below see only this test's row.
        Dim Par As New Dictionary(Of String, Object) From {{"@Name", "Data" & Date.Now.Ticks}, {"@Value", "v1"}}
        Assert.Equal(1, SetData("insert into [Values] (Name, Value) values (@Name, @Value)", Par))
        Assert.Equal("v1", GetObject("select Value from [Values] where Name = @Name", Par))
        Assert.Equal(1, GetDataTable("select Name, Value from [Values] where Name = @Name", Par).Rows.Count)
        Dim Ds As New DataSet
        Ds.Tables.Add("V")
        FillDataSet("V", "select Name from [Values] where Name = @Name", Ds, Par)
        FillDataSet("V", "select Name from [Values] where Name = @Name", Ds, Par, "", True)
        ' Passing True as the last argument appends to the table instead of replacing its rows: 1
        ' row, then 2.
        Assert.Equal(2, Ds.Tables("V").Rows.Count)
        FillDataSet("V", "select Name from [Values] where Name = @Name", Ds, Par)
        ' Without that flag the table is emptied before it is filled, so the count falls back to
        ' 1.
        Assert.Equal(1, Ds.Tables("V").Rows.Count)
    End Sub

    <Fact>
    Public Sub AFailingStatementGivesItsConnectionBack()
        ClinicDb.Name()
        ' With a pool of one and a 5-second timeout, a failed statement that kept its connection
        ' would make the next open time out.
        Dim OneConnection = CS & ";Max Pool Size=1;Connect Timeout=5"
        For i = 1 To 2
            Assert.Throws(Of SqlException)(Function() SetData("update NoSuchTable set x = 1", Nothing, OneConnection))
        Next
        ' The successful query after two failures shows the one pooled connection was given back
        ' each time.
        Assert.Equal(1, CInt(GetObject("select 1", Nothing, OneConnection)))
    End Sub

    <Fact>
    Public Sub InsertIfNotExistLeavesOneRow()
        ClinicDb.Name()
        Dim Key = "Once" & Date.Now.Ticks
        InsertIfNotExist("[Values]", "Name", Key)
        ' The second call finds the key and adds nothing.
        InsertIfNotExist("[Values]", "Name", Key)
        Assert.Equal(1, CInt(GetObject("select count(*) from [Values] where Name = @Name", New Dictionary(Of String, Object) From {{"@Name", Key}})))
        Dim Nulls = CInt(GetObject("select count(*) from CustomerNote where Titile is null"))
        InsertIfNotExist("CustomerNote", "Titile", Nothing)
        ' With Nothing as the value, another null Titile row is added even where null rows already
        ' exist, so the count grows by one.
        Assert.Equal(Nulls + 1, CInt(GetObject("select count(*) from CustomerNote where Titile is null")))
    End Sub

    <Fact>
    Public Sub ClearTableRecordKeepsOnlyTheKey()
        ClinicDb.Name()
        ' scope_identity, in the same batch as the insert, returns the new row's ID.
        Dim Id = CInt(GetObject("insert into CustomerNote (UserName, Titile, Comment) values ('u', 't', 'c'); select cast(scope_identity() as int)"))
        ' ClearTableRecord sets every column except the key to NULL. For -1, a row that does not
        ' exist, it returns False.
        Assert.True(ClearTableRecord("CustomerNote", "ID", Id))
        Dim Row = GetDataTable("select * from CustomerNote where ID = " & Id).Rows(0)
        Assert.True(IsDBNull(Row("UserName")) AndAlso IsDBNull(Row("Comment")))
        Assert.False(ClearTableRecord("CustomerNote", "ID", -1))
    End Sub

    <Fact>
    Public Sub TablesInfoListsTheClinicTables()
        ClinicDb.Name()
        Dim Names = GetTablesInfo().Select(Function(t) t.TableName).ToList
        Assert.Contains("Appointments", Names)
        Assert.Contains("CustomerNote", Names)
        Assert.Equal("Customers", GetTableInfo("Customers").TableName)
    End Sub

    <Fact>
    Public Sub DeleteUserEndsTheLoginAndItsSessions()
        Dim Db = ClinicDb.Name()
        Dim Login = "temp" & Date.Now.ToString("HHmmssfff")
        SetData("CREATE LOGIN [" & Login & "] WITH PASSWORD = 'Temp.2026'")
        ' Pooling=false makes the session a real connection of its own, and makes each
        ' IsServerConnected below open a new one.
        Dim LoginCS = "Server=127.0.0.1;User Id=" & Login & ";Password=Temp.2026;Database=" & Db & ";MultipleActiveResultSets=true;Pooling=false"
        Using Session As New SqlConnection(LoginCS)
            Session.Open()
            DeleteUser(Login)
            ' After DeleteUser, the session that was already open fails, so its connection has
            ' been ended as well as the login.
            Assert.ThrowsAny(Of Exception)(Function() New SqlCommand("select 1", Session).ExecuteScalar())
        End Using
        Assert.False(IsServerConnected(LoginCS))
        ' Putting a wrong password into CS must fail, while the plain call still connects with CS
        ' itself.
        Assert.False(IsServerConnected(CS.Replace(Pass, "wrong")))
        Assert.True(IsServerConnected())
    End Sub

    <Fact>
    Public Sub DacpacIsOfferedUntilItsVersionIsRegistered()
        Dim Db = ClinicDb.Name()
        Dim Dacpac = Path.Combine(Path.GetTempPath(), Db & ".dacpac")
        ' The builder's path starts two folders above the schema script, at the solution root.
        Dim Builder = Path.Combine(Path.GetDirectoryName(Path.GetDirectoryName(SchemaPath)), "tests", "DacpacBuilder", "bin", "Debug", "net10.0", "DacpacBuilder.dll")
        Process.Start(New ProcessStartInfo("dotnet", """" & Builder & """ """ & Dacpac & """ 1.2.0.0") With {.UseShellExecute = False}).WaitForExit()
        Dim Checker As New DacpacChecker(Db, Dacpac, CS)
        ' With no version registered in msdb, the package is offered.
        Assert.Equal(New Version(1, 2, 0, 0), Checker.GetDacpacIfNeedToUpdate().Version)
        Dim Par As New Dictionary(Of String, Object) From {{"@Db", Db}, {"@Version", "1.2.0.0"}}
        SetData("insert into msdb.dbo.sysdac_instances (database_name, type_version) values (@Db, @Version)", Par)
        Assert.Null(Checker.GetDacpacIfNeedToUpdate())
        Par("@Version") = "1.1.0.0"
        SetData("update msdb.dbo.sysdac_instances set type_version = @Version where database_name = @Db", Par)
        Assert.NotNull(Checker.GetDacpacIfNeedToUpdate())
        ' The deployment loads DacFx and its dependencies, then stops in Microsoft.Data.SqlClient, whose .NET Framework build calls Windows' kernel32.
        ' It runs in a domain of its own that is never unloaded: the failed SqlClient connection throws again when it is finalized.
        Dim Domain = AppDomain.CreateDomain("Deployment", Nothing, AppDomain.CurrentDomain.SetupInformation)
        ' DeploymentProbe derives from MarshalByRefObject, so Deploy runs inside the new domain
        ' and only its string result comes back.
        Dim Probe = CType(Domain.CreateInstanceAndUnwrap(GetType(DeploymentProbe).Assembly.FullName, GetType(DeploymentProbe).FullName), DeploymentProbe)
        Assert.Equal("TypeInitializationException: EntryPointNotFoundException", Probe.Deploy(Db, Dacpac, CS))
    End Sub
End Class

''' <summary>
''' Runs the update inside another AppDomain and reports any failure as type names.
''' </summary>
Public Class DeploymentProbe
    Inherits MarshalByRefObject

    Public Function Deploy(Db As String, Dacpac As String, CS As String) As String
        Dim Checker As New DacpacChecker(Db, Dacpac, CS)
        Try
            Checker.UpdateDataBase(Checker.GetDacpacIfNeedToUpdate())
            Return "deployed"
        Catch ex As Exception
            ' Gives the exception's type name followed by its inner exception's type name. The ?.
            ' leaves that second part empty when there is no inner exception.
            Return ex.GetType().Name & ": " & ex.InnerException?.GetType().Name
        End Try
    End Function
End Class
