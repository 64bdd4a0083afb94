' Runs as a Windows service whose one-shot timer first fires three seconds after start. Each tick
' loads settings once, runs appointment work and, when online, the SMS, document and scheduled
' jobs, then re-arms itself five minutes later. When auto-upload is enabled, settings loading also
' starts a second one-shot timer that uploads four operation lists and re-arms itself after each
' run. Owner SMS rows are queued in the sms table once per elapsed time window, keyed by a text
' code. Both callbacks re-arm their timer under the same lock that OnStop uses to dispose them.
Imports System.ServiceProcess
Imports System.Windows.Forms
Imports Elranor.Core

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class Service1
    Inherits System.ServiceProcess.ServiceBase

    ''' <summary>
    ''' Set only after every step of LoadSettings succeeds, so a failed load is retried in full on
    ''' the next tick.
    ''' </summary>
    Private LoadedSettings As Boolean = False
    Dim AppointmentReminderSms As AppointmentReminderSms
    Private IntervalTimer As Threading.Timer
    Dim torladorConnector As ElranorTorlador.TorladorConnector
    Private TorladorTimer As Threading.Timer
    ''' <summary>
    ''' Overwritten in LoadSettings with the configured minutes converted to milliseconds.
    ''' </summary>
    Dim torladorTimerInterval As Integer = 60000
    ''' <summary>
    ''' Five minutes, the delay between the end of one interval tick and the start of the next.
    ''' </summary>
    Dim tsInterval As TimeSpan = New TimeSpan(0, 5, 0)
    ''' <summary>
    ''' Counts ticks that ran with settings loaded; it drives the attendance schedule.
    ''' </summary>
    Dim TimerRaisedTimes As Integer = 0
    Dim isTorladorTimerBusy As Boolean = False
    ''' <summary>
    ''' Guards timer re-arming against OnStop disposing the timers at the same moment.
    ''' </summary>
    Dim lockobj As New Object
    ''' <summary>
    ''' Filled from a stored string in LoadSettings; _CheckOwnerSms reads its first table for the
    ''' StartTime, EndTime and Name columns.
    ''' </summary>
    Dim SmsOwnerSmsTimesDT As New DataSet
    Dim LoadedThreadInfo As Globalization.CultureInfo = Nothing
    Dim OwnerSmsEnabled As Boolean = False
    Dim Torlador_UserName As String = Nothing
    Dim Torlador_Password As String = Nothing
    Dim Torlador_UserNamePasswordFromStore As Boolean = False
    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub OnStart(ByVal args() As String)
        Method.CreatError("Elranor Service In Start")
        ' The period is Infinite, so the callback fires once and re-arms itself at its end, which
        ' keeps ticks from overlapping.
        IntervalTimer = New Threading.Timer(AddressOf IntervalTimer_Elapsed, Nothing, 3000, Threading.Timeout.Infinite)
    End Sub
    Private Sub IntervalTimer_Elapsed(ByVal state As Object)
        LoadSettings()
        If LoadedSettings Then
            TimerRaisedTimes += 1

            Try
                ' Thread-pool threads can differ between ticks, so the culture captured in
                ' LoadSettings is applied again on each tick.
                Threading.Thread.CurrentThread.CurrentCulture = LoadedThreadInfo
                Threading.Thread.CurrentThread.CurrentUICulture = LoadedThreadInfo


                AppointmentsChangingWizard.StartWork()
                ' Runs on tick 1 and then on ticks 3, 6, 9 and so on, which is about every fifteen
                ' minutes at the five-minute interval.
                If TimerRaisedTimes = 1 OrElse TimerRaisedTimes Mod 3 = 0 Then
                    Global.JS.Core.Global.Sl.Get(Of Global.Elranor.Clinic.Core.Services.IAppointmentAttendingService).Attend()
                End If

                ' Each job below has its own Try, so one failing job does not stop the jobs after
                ' it.
                If Method.CheckForInternetConnection Then
                    AppointmentReminderSms.SendSms()
                    Try


                        CheckOwnerSms()
                    Catch ex As Exception
                        Method.CreatError("Error When Call CheckOwnerSms: " & vbNewLine & ex.ToString())
                    End Try


                    Try
                        Global.Elranor.Core.Component.Other.CheckBalanceAlaram(Methodes.ElranorAppLS, Methodes.SMSFunction)
                    Catch ex As Exception
                        Method.CreatError("Error When Call CheckBalanceAlaram: " & vbNewLine & ex.ToString())
                    End Try

                    Try
                        ExpiredDateCore.SendLicenseExpiryDateSMS(Methodes.ElranorAppLS)
                    Catch ex As Exception
                        Method.CreatError("Error When Call SendLicenseExpiryDateSMS: " & vbNewLine & ex.ToString())
                    End Try


                    Try
                        Global.Elranor.Core.Component.UserNoteSms.SendAlarmedUserNoteSMS(Methodes.ElranorAppLS)
                    Catch ex As Exception
                        Method.CreatError("Error When Call SendAlarmedUserNoteSMS: " & vbNewLine & ex.ToString())
                    End Try

                    Try
                        Global.Elranor.Core.Component.OnlineDocuments.RemoteServerDocumentSync(Methodes.ElranorAppLS)
                    Catch ex As Exception
                        Method.CreatError("Error When Call RemoteServerDocumentSync: " & vbNewLine & ex.ToString())
                    End Try

                    Try
                        Global.Elranor.Core.Component.Other.CheckscheduledSms(Methodes.ElranorAppLS, Methodes.SMSFunction)
                    Catch ex As Exception
                        Method.CreatError("Error When Call CheckscheduledSms: " & vbNewLine & ex.ToString())
                    End Try

                Else
                    Method.CreatError("Failed to connect to the Internet")
                End If
            Catch ex As Exception
                Method.CreatError("Error When DoWork:" & vbNewLine & ex.ToString())

            End Try
            ' Runs outside the outer Try and whether or not the Internet check passed.
            Try
                Global.Elranor.Core.Component.Other.CheckArchivedTables(Methodes.ElranorAppLS)
            Catch ex As Exception
                Method.CreatError("Failed When CheckArchivedTables" & ex.ToString())
            End Try
        End If
        ' The timer is re-armed even when settings failed to load, so LoadSettings is retried
        ' every interval until it succeeds; after OnStop has disposed it, it is left alone.
        SyncLock lockobj
            If IntervalTimer IsNot Nothing Then IntervalTimer.Change(CInt(tsInterval.TotalMilliseconds), Threading.Timeout.Infinite)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Reads the credentials and connector that LoadSettings set before it created this timer.
    ''' </summary>
    Private Sub TorladorTimer_Elapsed(ByVal state As Object)
        ' Returns at once when the previous run is still marked busy.
        If isTorladorTimerBusy Then
            Exit Sub
        End If

        isTorladorTimerBusy = True

        ' Uploads the four operation types in this fixed order, each in its own Try, so one
        ' failure still lets the rest upload.
        For Each torladorOperationType As ElranorTorlador.TorladorOperationTypeEnum In {ElranorTorlador.TorladorOperationTypeEnum.Purchase, ElranorTorlador.TorladorOperationTypeEnum.PurchaseReturn, ElranorTorlador.TorladorOperationTypeEnum.Sale, ElranorTorlador.TorladorOperationTypeEnum.SaleReturn}
            Try
                Dim rsdoption_P As New ElranorTorlador.TorladorOperationOptions With {.Type = torladorOperationType, .Password = Torlador_Password, .UserName = Torlador_UserName, .TakeCredentialFromStore = Torlador_UserNamePasswordFromStore}
                torladorConnector.UploadOperationList(rsdoption_P, False)

            Catch ex As Exception
                ' Builds a fixed message, then adds the exception message and stack trace,
                ' separated by blank lines.
                Dim errMessage As String = "خطا رفع البيانات على سيرفرات رصد"
                errMessage += vbNewLine & vbNewLine & ex.Message
                errMessage += vbNewLine & vbNewLine & ex.StackTrace
                Method.CreatError(errMessage)
            End Try
        Next
        isTorladorTimerBusy = False
        ' Re-armed only after all four uploads finish, so the next run starts one full interval
        ' after this one ends; not after OnStop has disposed it.
        SyncLock lockobj
            If TorladorTimer IsNot Nothing Then TorladorTimer.Change(torladorTimerInterval, Threading.Timeout.Infinite)
        End SyncLock
    End Sub
    ''' <summary>
    ''' Creates the event log source when it is missing and registers the default services before
    ''' OnStart can run.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        ' Create the source, if it does not already exist.
        If Not System.Diagnostics.EventLog.SourceExists("MySource") Then
            System.Diagnostics.EventLog.CreateEventSource("MySource", "MyNewLog")
        End If

        ' Set the source name for writing log entries.
        EventLog1.Source = "MySource"

        ' Set the name of the log file to be written to.
        EventLog1.Log = "MyNewLog"
        Global.Elranor.Clinic.Core.Global.RegisterDefaultServices()
    End Sub

    ''' <summary>
    ''' Disposes and nulls each timer under the lock, so a callback already running sees Nothing and
    ''' does not re-arm it.
    ''' </summary>
    Protected Overrides Sub OnStop()
        Try
            Method.CreatError("Elranor service Stop")

            SyncLock lockobj
                IntervalTimer.Change(Threading.Timeout.Infinite, Threading.Timeout.Infinite)
                IntervalTimer.Dispose()
                IntervalTimer = Nothing
                If TorladorTimer IsNot Nothing Then
                    TorladorTimer.Change(Threading.Timeout.Infinite, Threading.Timeout.Infinite)
                    TorladorTimer.Dispose()
                    TorladorTimer = Nothing

                End If
            End SyncLock

            Application.ExitThread()
        Catch ex As Exception

            Method.CreatError(ex.ToString)

        End Try
    End Sub
    ''' <summary>
    ''' Any exception leaves LoadedSettings False, so every step here, including object creation,
    ''' runs again on the next tick.
    ''' </summary>
    Sub LoadSettings()
        Try
            If Not LoadedSettings Then

                RefreshAppSettings()
                AppointmentReminderSms = New AppointmentReminderSms
                AppointmentsChangingWizard.RefreshSettings()

                OwnerSmsEnabled = False
                ' Owner SMS stays off unless the stored flag is present and true.
                ElranorAppLS.TryGetValue("SetOwnerSms_Enb", OwnerSmsEnabled)
                ' Reads the owner SMS time windows as a string from the values table;
                ' FillDataSetFromString turns it into SmsOwnerSmsTimesDT.
                Dim SetOwnerSms_TimesEnabled As String = JS.Core.Global.Storage.GetObject("select value from [values] where Name = 'SetOwnerSms_TimesEnabled'", Nothing)
                Method.FillDataSetFromString(SmsOwnerSmsTimesDT, SetOwnerSms_TimesEnabled)
                Dim CultureInfo = Method.GetCultureThread("en", True, Constats.ShortDataF, Constats.LongDataF)
                Threading.Thread.CurrentThread.CurrentCulture = CultureInfo
                Threading.Thread.CurrentThread.CurrentUICulture = CultureInfo
                ' Kept so each interval tick can apply the same culture on its own thread.
                LoadedThreadInfo = CultureInfo

                Dim clinicSetting As New Core.Models.ClinicSetting(ElranorAppLS, CultureInfo)
                Global.JS.Core.Global.Sl.Register(Of Core.Models.ClinicSetting)(clinicSetting, True)

                Dim SetShopSetting_Torlador_AutoUploadEnb As Boolean = False
                ElranorAppLS.TryGetValue("SetShopSetting_Torlador_AutoUploadEnb", SetShopSetting_Torlador_AutoUploadEnb)

                If (SetShopSetting_Torlador_AutoUploadEnb = True) Then

                    ' Defaults to one minute when the setting is absent.
                    Dim SetShopSetting_Torlador_AutoUploadMinutes As Integer = 1
                    ElranorAppLS.TryGetValue("SetShopSetting_Torlador_AutoUploadMinutes", SetShopSetting_Torlador_AutoUploadMinutes)

                    ElranorAppLS.TryGetValue("TxtTorladorUserName", Torlador_UserName)
                    ElranorAppLS.TryGetValue("TxtTorladorPassword", Torlador_Password)
                    ElranorAppLS.TryGetValue("CBTorladorUserNamePasswordFromStore", Torlador_UserNamePasswordFromStore)
                    Dim SetShopSetting_TorladorSSLKind As Integer = 0
                    ElranorAppLS.TryGetValue("SetShopSetting_TorladorSSLKind", SetShopSetting_TorladorSSLKind)
                    torladorConnector = New ElranorTorlador.TorladorConnector(SetShopSetting_TorladorSSLKind)


                    ' Minutes to milliseconds: 5 gives 5 × 60 × 1000 = 300000 ms.
                    torladorTimerInterval = SetShopSetting_Torlador_AutoUploadMinutes * 60 * 1000

                    ' Due time 0 starts the first upload at once; later runs are scheduled from
                    ' TorladorTimer_Elapsed.
                    TorladorTimer = New Threading.Timer(AddressOf TorladorTimer_Elapsed, Nothing, 0, Threading.Timeout.Infinite)

                End If

                LoadedSettings = True
            End If

        Catch ex As Exception
            Method.CreatError("     ---- Failed Load Settings -----" & ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Evaluates windows as of the end of yesterday and then as of now, so a window that closed
    ''' yesterday and had no row yet is still queued.
    ''' </summary>
    Sub CheckOwnerSms()
        Try
            If OwnerSmsEnabled Then


                ' No table or no rows means no windows are configured, so nothing is sent.
                If SmsOwnerSmsTimesDT.Tables.Count = 0 OrElse SmsOwnerSmsTimesDT.Tables(0).Rows.Count = 0 Then


                    Return
                End If
                Dim SetOwnerSms_WorkDays As String = ""
                Dim WorkingDays As List(Of String) = New List(Of String)
                ElranorAppLS.TryGetValue("SetOwnerSms_WorkDays", SetOwnerSms_WorkDays)
                If SetOwnerSms_WorkDays = "" Then
                    Return
                End If
                ' Spaces are removed before splitting on commas, so each list entry is compared
                ' exactly.
                SetOwnerSms_WorkDays = SetOwnerSms_WorkDays.ToString().Replace(" ", "")
                WorkingDays.AddRange(SetOwnerSms_WorkDays.Split(","))


                Dim TodayDate As DateTime = DateTime.Now
                Dim YesterdayDate As DateTime = TodayDate.AddDays(-1)
                ' Yesterday is pinned to 23:59:59, so every window ending yesterday counts as
                ' elapsed in the first pass.
                YesterdayDate = New DateTime(YesterdayDate.Year, YesterdayDate.Month, YesterdayDate.Day, 23, 59, 59)


                _CheckOwnerSms(YesterdayDate, WorkingDays)
                _CheckOwnerSms(TodayDate, WorkingDays)


            End If

        Catch ex As Exception
            Method.CreatError("Error When Generate Owner SMS " & vbNewLine & ex.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Queues one sms row per configured window that has ended as of TodayDate, falls on a working
    ''' day and has no row yet for its code.
    ''' </summary>
    Private Sub _CheckOwnerSms(ByVal TodayDate As DateTime, ByVal WorkingDays As List(Of String))
        For Each record As DataRow In SmsOwnerSmsTimesDT.Tables(0).Rows

            ' Rows lacking a start time, an end time or a name are skipped.
            If Not ((Not IsDBNull(record("StartTime"))) AndAlso (Not IsDBNull(record("EndTime")))) Then
                Continue For
            End If
            If IsDBNull(record("Name")) Then
                Continue For
            End If

            Dim RecordStartTime As DateTime = record("StartTime")
            Dim RecordEndTime As DateTime = record("EndTime")
            Dim SmsType As String = "Automatic Owner Sms - " & record("Name")


            ' Only the hour and minute of the stored times are kept; the date comes from
            ' TodayDate, the start gets second 0 and the end gets second 59.
            RecordStartTime = New DateTime(TodayDate.Year, TodayDate.Month, TodayDate.Day, RecordStartTime.TimeOfDay.Hours, RecordStartTime.TimeOfDay.Minutes, 0)
            RecordEndTime = New DateTime(TodayDate.Year, TodayDate.Month, TodayDate.Day, RecordEndTime.TimeOfDay.Hours, RecordEndTime.TimeOfDay.Minutes, 59)

            ' A start later than the end means the window crosses midnight. For example,
            ' 22:00–06:00 on day D becomes D-1 22:00 to D 06:00:59.
            If RecordStartTime > RecordEndTime Then
                RecordStartTime = RecordStartTime.AddDays(-1)
            End If


            ' AndAlso binds tighter than OrElse, so the row is skipped before the start or inside
            ' the window. Only windows already ended (TodayDate >= end) go on.
            If TodayDate < RecordStartTime OrElse TodayDate >= RecordStartTime AndAlso TodayDate < RecordEndTime Then
                Continue For
            End If
            ' The working day is checked against the window's start date, which for a
            ' midnight-crossing window is the day before.
            If Not WorkingDays.Contains(RecordStartTime.DayOfWeek) Then
                Continue For
            End If
            ' Type plus this start/end code identifies one window occurrence. Running both passes
            ' on every tick still queues each window only once.
            Dim Code As String = RecordStartTime.ToString("yyyy-MM-dd HH:mm") & " / " & RecordEndTime.ToString("yyyy-MM-dd HH:mm")

            Dim selectParams As New Dictionary(Of String, Object)
            selectParams.Add("@SmsType", SmsType)
            selectParams.Add("@Code", Code)
            Dim dt = Sql.Sql.GetDataTable("
                            select * from sms where SmsType = @SmsType and code = @Code", selectParams, "", Sql.Sql.DefaultTimeOut, Nothing)
            If dt.Rows.Count = 0 Then
                Dim SmsText As String = ""
                Dim numbers As String = ""

                SmsText = Global.JS.Core.Global.Sl.Get(Of Core.Services.ISMSOwnerService).GetMessage(RecordStartTime, RecordEndTime)

                ElranorAppLS.TryGetValue("SetOwnerSms_Numbers", numbers)
                ' Numbers may be separated by new lines or commas; each entry goes through
                ' CheckLocalMobileNumber before they are rejoined with commas.
                Dim numbers_a = numbers.Replace(vbNewLine, ",").Split(",")
                For i As Integer = 0 To numbers_a.Count - 1
                    CheckLocalMobileNumber(numbers_a(i), LocalCityCode, LocalNumberRang, True)

                Next
                numbers = String.Join(",", numbers_a)

                Dim params As New Dictionary(Of String, Object)
                params.Add("@SmsToName", SmsType)
                params.Add("@SmsToNum", numbers)
                params.Add("@SmsText", SmsText)
                params.Add("@SmsType", SmsType)
                params.Add("@SmsEvent", Nothing)
                params.Add("@SmsStatue", False)
                params.Add("@Code", Code)
                params.Add("@AccountSenderName", SMSFunction.SenderName)
                params.Add("@APIResponse", Nothing)
                params.Add("@IsScheduled", True)
                Dim ScriptSql As String = "
 Insert Into sms 
([SmsFrom],[SmsToName],[SmsToNum],
[SmsText],[SmsType],[SmsEvent],
[SmsDateTime],[Time],[SmsStatue],
[SmsToID],[SmsAppID],[Code],
[AccountSenderName],[APIResponse],[IsScheduled]) 
values
('Elranor.Clinic.Service',@SmsToName,@SmsToNum,
@SmsText,@SmsType,@SmsEvent,
convert(date,getdate()),convert(Time,getdate()),@SmsStatue,
NULL,NULL, @Code,
@AccountSenderName,@APIResponse,@IsScheduled)
"

                ' The row is queued with status False and IsScheduled True, with date and time
                ' taken from the database server clock.
                Sql.Sql.SetData(ScriptSql, params, "", Sql.Sql.DefaultTimeOut)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Disposes the designer components only on an explicit dispose, and calls the base in Finally
    ''' so it runs even if that throws.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <MTAThread()>
    <System.Diagnostics.DebuggerNonUserCode()>
    Shared Sub Main()
        Dim ServicesToRun() As System.ServiceProcess.ServiceBase

        ' More than one NT Service may run within the same process. To add
        ' another service to this process, change the following line to
        ' create a second service object.
        ServicesToRun = New System.ServiceProcess.ServiceBase() {New Service1()}

        ' Blocks while the service control manager runs the listed services.
        System.ServiceProcess.ServiceBase.Run(ServicesToRun)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.EventLog1 = New System.Diagnostics.EventLog()
        Me.BGWStarter = New System.ComponentModel.BackgroundWorker()
        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'BGWStarter
        '
        Me.BGWStarter.WorkerSupportsCancellation = True
        '
        'Service1
        '
        Me.ServiceName = "Elranor.Clinic.Service"
        CType(Me.EventLog1, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents EventLog1 As System.Diagnostics.EventLog
    Friend WithEvents BGWStarter As System.ComponentModel.BackgroundWorker
End Class
