<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The test database ClinicServiceTests on the SQL stand-in, attached from the schema script, and
''' the service's LocalSetting file pointing at it (the file that was there is put back at the end).
''' </summary>
Public Class ClinicFixture
    Implements IDisposable
    ''' <summary>
    ''' Holds the settings file's bytes as found before the tests, or Nothing when there was no
    ''' file. Dispose uses this to choose between restoring and deleting.
    ''' </summary>
    Private ReadOnly Saved As Byte()
    ''' <summary>
    ''' Taken from a LocalSetting built with the service's name, so the fixture writes the same file
    ''' that the service's LocalSetting uses.
    ''' </summary>
    Private ReadOnly File_ As String = New LocalSetting.LocalSetting("Elranor.Clinic.Service").FilePath

    Public Sub New()
        ' The database is attached only when it is missing, so later runs reuse the data that
        ' earlier tests left. Tests clear the tables they check themselves.
        If Not Sql.ISDataBaseExist(True, "127.0.0.1", Clinic.DB, "elranor", "Elranor.2026") Then
            Sql.AttachDB(True, "127.0.0.1", Clinic.DB, Path.Combine(Clinic.Root, "003_ElranorClinicData", "ElranorClinic.sql"), "elranor", "Elranor.2026")
        End If
        If File.Exists(File_) Then Saved = File.ReadAllBytes(File_)
        Dim Ls As New LocalSetting.LocalSetting("Elranor.Clinic.Service")
        ' Split takes the text between the first and second '=' as the value, so none of these
        ' values may contain '='.
        For Each kv In {"ServerName=127.0.0.1", "DBName=" & Clinic.DB, "SQlAuthontication=True", "AthachedDB=False", "UserName=elranor", "PassWord=Elranor.2026"}
            Ls.AppLSettingsSet(kv.Split("="c)(0), kv.Split("="c)(1))
        Next
        Ls.SaveLocalSettings()
        ' Sets the connection string for Sql calls made in this test process. The saved file
        ' serves code that reads LocalSetting instead.
        Sql.RefreshCS(Clinic.CS)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' With no saved bytes the fixture created the file itself, so it deletes it; otherwise the
        ' original content is written back.
        If Saved Is Nothing Then File.Delete(File_) Else File.WriteAllBytes(File_, Saved)
    End Sub
End Class

''' <summary>
''' xUnit builds one ClinicFixture for all classes marked Collection("Clinic"), before the first of
''' their tests, and disposes it after the last. With parallelization off for the assembly, these
''' tests run one at a time.
''' </summary>
<CollectionDefinition("Clinic")>
Public Class ClinicCollection
    Implements ICollectionFixture(Of ClinicFixture)
End Class

Public Module Clinic
    Public Const DB = "ClinicServiceTests"
    Public Const CS = "Server=127.0.0.1;User Id=elranor;Password=Elranor.2026;Database=" & DB & ";MultipleActiveResultSets=true"
    Public ReadOnly Root As String = FindRoot()
    ''' <summary>
    ''' A JSON-lines file that only grows, so OutboxLength and SentSince can use a byte offset to
    ''' find what was appended.
    ''' </summary>
    Public ReadOnly Outbox As String = Path.Combine(Root, "stubs", "Internet", ".state", "outbox.jsonl")

    ''' <summary>SettingForAll of the tests; Set adds or replaces keys.</summary>
    Public Const Base = "SmsUserName_$$_clinic_@@_SmsUserPass_$$_clinic123_@@_SmsSenderName_$$_CLINIC_@@_SmsZipCode_$$_966_@@_" &
        "KS_SetSmsNumbersRestrictionDialog_AllowedLocalNumberCount_$$_9-10_@@_SetOwnerSms_Enb_$$_True_@@_SetOwnerSms_Numbers_$$_0500000100_@@_SetOwnerSms_Txt_$$_Income yy1_@@_" &
        "SetOwnerSms_WorkDays_$$_0,1,2,3,4,5,6_@@_C1_SmsReminder1Enb_$$_True_@@_C1_SmsReminder1Hour_$$_24_@@_C1_SmsReminderTxt_$$_R1 xx1 cc1_@@_" &
        "C1_SmsReminder2Enb_$$_True_@@_C1_SmsReminder2Hour_$$_48_@@_C1_SmsReminderTxt2_$$_R2 xx1_@@_C1_SmsReminderConvEnb_$$_True_@@_C1_SmsReminderStartHour_$$_0_@@_" &
        "SetAppointmentDialog_AppArriaivalStartH_$$_00:00_@@_SetAppointmentDialog_AppArriaivalEndH_$$_23:59_@@_SetAppointmentDialog_OldAppNotChangedToNotAttend_$$_True_@@_" &
        "SetAppointmentDialog_OldAppNotChangedToWaitNextDayEnb_$$_True_@@_SetAppointmentDialog_OldAppNotChangedToWaitNextDayDays_$$_3"

    ''' <summary>
    ''' Walks up from the test binary's folder until a folder holds Elranor.sln. TrimEnd makes
    ''' GetDirectoryName go up one level: "/repo/bin/Debug/" becomes "/repo/bin/Debug", then
    ''' "/repo/bin", where without the trim it would stay "/repo/bin/Debug".
    ''' </summary>
    Private Function FindRoot() As String
        Dim Dir = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(Dir, "Elranor.sln"))
            Dir = Path.GetDirectoryName(Dir.TrimEnd("/"c))
        Loop
        Return Dir
    End Function

    Public Function Settings(ParamArray Extra As String()) As Dictionary(Of String, Object)
        ' Each Extra entry is split at its first '=', so "A=B=C" sets A to "B=C". A key already in
        ' Base is replaced and a new key is added. An entry without '=' makes Substring throw.
        Dim Dict = Base.FromStringToDict()
        For Each kv In Extra
            Dict(kv.Substring(0, kv.IndexOf("="c))) = kv.Substring(kv.IndexOf("="c) + 1)
        Next
        Return Dict
    End Function

    ''' <summary>Writes the encrypted SettingForAll row as the main program keeps it, then loads the service's settings.</summary>
    Public Function LoadService(ParamArray Extra As String()) As Service1
        WriteSettings(Extra)
        Dim Service As New Service1
        Service.LoadSettings()
        ' LoadedSettings is private and is read by reflection. The test fails here if LoadSettings
        ' did not set it.
        Assert.True(CBool(GetType(Service1).GetField("LoadedSettings", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Service)))
        Return Service
    End Function

    Public Sub WriteSettings(ParamArray Extra As String())
        ' Rebuilds the key_$$_value pairs joined by _@@_, the same form that Base uses.
        Dim Text = String.Join("_@@_", Settings(Extra).Select(Function(kv) kv.Key & "_$$_" & kv.Value))
        ' The key pair comes from Elranor.Core's own resources, so the row is encrypted the way
        ' the main program writes it.
        Dim KeyPair = New Resources.ResourceManager("Elranor.Core.Resources", GetType(Security.Crypto).Assembly).GetString("RsaKeyPair")
        Using Rsa As New RSACryptoServiceProvider()
            Rsa.FromXmlString(KeyPair)
            Dim Data = Encoding.UTF8.GetBytes(Text)
            Dim Result As New List(Of Byte)
            ' RSA encrypts in 200-byte slices with PKCS#1 v1.5 padding (False). Each slice gives
            ' one key-sized ciphertext block, so a 450-byte text becomes blocks for 200, 200 and
            ' 50 bytes, concatenated before the Base64 step.
            For i = 0 To Data.Length - 1 Step 200
                Result.AddRange(Rsa.Encrypt(Data.Skip(i).Take(200).ToArray, False))
            Next
            ' The delete and the insert run as one batch, so SettingForAll always ends up as a
            ' single row.
            Exec("delete from [Values] where Name = 'SettingForAll'; insert into [Values] (Name, Value) values ('SettingForAll', @p0)", Convert.ToBase64String(Result.ToArray))
        End Using
    End Sub

    Private Function Par(Args As Object()) As Dictionary(Of String, Object)
        Dim P As New Dictionary(Of String, Object)
        For i = 0 To Args.Length - 1
            P.Add("@p" & i, Args(i))
        Next
        Return P
    End Function

    ''' <summary>
    ''' Exec, Scalar and Rows all pass CS, so these helpers go to the test database whatever
    ''' connection Sql holds otherwise.
    ''' </summary>
    Public Function Exec(SqlText As String, ParamArray Args As Object()) As Integer
        Return Sql.SetData(SqlText, Par(Args), CS)
    End Function

    Public Function Scalar(SqlText As String, ParamArray Args As Object()) As Object
        Return Sql.GetObject(SqlText, Par(Args), CS)
    End Function

    Public Function Rows(SqlText As String, ParamArray Args As Object()) As DataRowCollection
        Return Sql.GetDataTable(SqlText, Par(Args), CS).Rows
    End Function

    Public Function OutboxLength() As Long
        ' A missing file counts as length 0, so a later SentSince from that mark reads the whole
        ' file once it exists.
        Return If(File.Exists(Outbox), New FileInfo(Outbox).Length, 0)
    End Function

    ''' <summary>What the gateway stand-in sent since the outbox had the given length.</summary>
    Public Function SentSince(Length As Long, Optional FilePath As String = Nothing) As String
        ' FileShare.ReadWrite lets this read while another process still has the file open for
        ' writing. Starting at the given offset returns only the text appended since the mark was
        ' taken.
        Using Stream As New FileStream(If(FilePath, Outbox), FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            Stream.Position = Length
            Return New StreamReader(Stream).ReadToEnd()
        End Using
    End Function

    Public Function Tag() As String
        ' Eight hex characters of a new GUID make a test's rows and messages distinct from those
        ' of earlier runs.
        Return Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function
End Module

Public Module Data
    ''' <summary>Empties the appointment tables and today's wizard row, with the four label types.</summary>
    Public Sub ResetAppointments()
        ' The wizard finds appointments by joining LabelName to AppTypeTxt, so these four label
        ' rows must exist before any appointment is inserted. Deleting the Appointments_Process_
        ' rows lets StartWork run again on the same day.
        Exec("delete from Appointments; delete from AppType; delete from sms; delete from EventViewer where Name like 'Appointments_Process_%';
insert into AppType (AppTypeTxt, Type) values ('Unconfirmed', 'UnConv'), ('Confirmed', 'Conv'), ('Absent', 'NotAttend'), ('Attended', 'Attend')")
    End Sub

    ''' <summary>The owner-SMS windows string as the main program stores it in [Values].</summary>
    Public Sub SetOwnerWindow(Name As String, Start As String, [End] As String)
        ' The times are written as 2000-01-01T plus the given HH:mm and ":00", so "00:01" becomes
        ' 2000-01-01T00:01:00.
        Exec("delete from [Values] where Name = 'SetOwnerSms_TimesEnabled'; insert into [Values] (Name, Value) values ('SetOwnerSms_TimesEnabled', @p0)",
             $"<NewDataSet><Times><Name>{Name}</Name><StartTime>2000-01-01T{Start}:00</StartTime><EndTime>2000-01-01T{[End]}:00</EndTime></Times></NewDataSet>")
    End Sub

    ''' <summary>A store with the pharmacy's Torlador login and a purchase from the warehouse of the given unit serials.</summary>
    Public Function PurchaseUnits(ParamArray Serials As String()) As Object
        ' Every call adds a new store and a new supplier, and the max(ID) lookups below pick the
        ' rows just inserted. That holds only because the tests do not run in parallel.
        Exec("insert into A1_Store (Name, Torlador_UserName, Torlador_Password) values ('Main', '6281100000017ph1', 'Pharm#1'); insert into A1_Suppliers (GLN) values ('6281100000031')")
        Dim Store = Scalar("select max(ID) from A1_Store")
        Exec("insert into A1_PurchaseInvoces (Date, SupplierID, StoreID) values (@p0, (select max(ID) from A1_Suppliers), @p1)", Today, Store)
        ' Builds one VALUES tuple per serial, each with its own @p index matching the position of
        ' the serial in the arguments, so two serials give @p0 and @p1.
        Dim Values = String.Join(",", Serials.Select(Function(s, i) $"((select max(ID) from A1_PurchaseInvoces), '06285074000109', @p{i}, 'B1', '2031-06-30', 1)"))
        Exec("insert into A1_PurchaseInvocesWorks (OrderID, GTIN, SN, BN, ExpierdDate, Count) values " & Values, Serials)
        Return Store
    End Function
End Module
