''' <summary>One test a job of the service's tick, against the SQL, internet and Torlador stand-ins.</summary>
<Collection("Clinic")>
Public Class JobTests
    ''' <summary>
    ''' Runs start-service.sh with the given arguments and returns its standard output followed by
    ''' its standard error. S1 uses the result as its failure message.
    ''' </summary>
    Private Shared Function Bash(ParamArray Args As String()) As String
        Dim Info As New ProcessStartInfo("bash", Path.Combine(Root, "scripts", "start-service.sh") & " " & String.Join(" ", Args)) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using P = Process.Start(Info)
            Dim Out = P.StandardOutput.ReadToEnd() & P.StandardError.ReadToEnd()
            P.WaitForExit()
            Return Out
        End Using
    End Function

    ''' <summary>
    ''' S1 starts the service through the script and polls until every job has left its mark in the
    ''' database.
    ''' </summary>
    <Fact>
    Public Sub S1_ServiceStartsUnderMonoServiceAndItsFirstTickDoesTheWork()
        Dim T = Tag()
        Dim Log = Path.Combine(Path.GetDirectoryName(GetType(Object).Assembly.Location), "Errorlog.txt")
        ' The log's length before the run is kept, so that only the lines written during this test
        ' are checked at the end.
        Dim LogStart = If(File.Exists(Log), New FileInfo(Log).Length, 0)
        ResetAppointments()
        ' Clears what the other jobs act on, so the single-row counts polled below can only come
        ' from this run.
        Exec("delete from OnlineDocuments; delete from [Values] where Name = 'SetOwnerSms_TimesEnabled'; delete from A1_PurchaseInvocesWorks")
        ' Ends two hours ago and is unconfirmed, so the wizard first marks it Absent and then,
        ' because it is not all-day, copies it and sets AutoMoveDone on it.
        Exec("insert into Appointments (Subject, StartDate, EndDate, AllDay, LabelName) values ('S1', @p0, @p1, 0, 'Unconfirmed')", Now.AddHours(-3), Now.AddHours(-2))
        Exec("insert into sms (SmsToNum, SmsText, SmsType, SmsStatue, IsScheduled, Code) values ('966500000301', @p0, 'Scheduled', 0, 1, @p1)", "S1 " & T, "S1 " & T)
        Exec("insert into OnlineDocuments (FileName, FileData, Synced) values (@p0, @p1, 0)", T & ".txt", Encoding.UTF8.GetBytes("doc " & T))
        PurchaseUnits("S1" & T)
        Exec("delete from [Values] where Name = 'SettingForAll'")
        Dim Started = Bash()
        Dim Done = False
        Try
            ' Polls once a second for up to 90 seconds. Done needs four results at once: the
            ' scheduled SMS sent, the document synced, the unit's Torlador_RC at "00000", and the
            ' appointment flagged after being marked Absent.
            For i = 1 To 90
                Threading.Thread.Sleep(1000)
                Done = CInt(Scalar("select count(*) from sms where Code = @p0 and SmsStatue = 1", "S1 " & T)) = 1 AndAlso
                    CInt(Scalar("select count(*) from OnlineDocuments where Synced = 1")) = 1 AndAlso
                    Convert.ToString(Scalar("select Torlador_RC from A1_PurchaseInvocesWorks where SN = @p0", "S1" & T)) = "00000" AndAlso
                    Convert.ToString(Scalar("select LabelName from Appointments where Subject = 'S1' and AutoMoveDone = 1")) = "Absent"
                If Done Then Exit For
            Next
        Finally
            ' Stopping in Finally means a polling failure does not leave the service running for
            ' the tests that follow.
            Bash("stop")
        End Try
        Assert.True(Done, Started)
        Dim Id = Scalar("select DocID from OnlineDocuments")
        Assert.Equal("doc " & T, New Net.WebClient().DownloadString($"http://127.0.0.1:8080/documents/clinic/{Id}/{T}.txt"))
        ' Both the start message and the stop message must appear among the log lines written
        ' after LogStart.
        Dim Logged = SentSince(LogStart, Log)
        Assert.Contains("Elranor Service In Start", Logged)
        Assert.Contains("Elranor service Stop", Logged)
    End Sub

    ''' <summary>
    ''' S11 asserts nothing, so it passes as long as OnStart, OnStop and the two timer handlers
    ''' called after the stop all return without throwing.
    ''' </summary>
    <Fact>
    Public Sub S11_TicksThatOutlastTheStopEndWithoutReArmingTheTimers()
        WriteSettings("SetShopSetting_Torlador_AutoUploadEnb=True")
        Dim Service As New Service1
        ' isTorladorTimerBusy is private, so it is set by reflection, as are the private methods
        ' called through Run.
        Dim Busy = GetType(Service1).GetField("isTorladorTimerBusy", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim Run = Sub(Name As String, Args As Object()) GetType(Service1).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Service, Args)
        ' The upload that the settings start at once finds the flag set and leaves its timer alone.
        Busy.SetValue(Service, True)
        Service.LoadSettings()
        Run("OnStart", {New String() {}})
        Threading.Thread.Sleep(500)
        Run("OnStop", {})
        Busy.SetValue(Service, False)
        Run("TorladorTimer_Elapsed", {Nothing})
        Run("IntervalTimer_Elapsed", {Nothing})
    End Sub

    <Fact>
    Public Sub S2_WizardMarksAMissedAppointmentAbsentAndCopiesItToTomorrow()
        ResetAppointments()
        ' Ends two hours ago, so a single StartWork marks it Absent and then copies it to
        ' tomorrow, because AllDay is 0.
        Exec("insert into Appointments (Subject, StartDate, EndDate, AllDay, LabelName, CustPhone) values ('S2', @p0, @p1, 0, 'Unconfirmed', '0500000200')", Now.AddHours(-3), Now.AddHours(-2))
        ' Base sets the arrival window to 00:00–23:59 and turns on both wizard steps. With that
        ' window StartWork exits early if run after 23:59:00, for example at 23:59:30.
        LoadService()
        AppointmentsChangingWizard.StartWork()
        Dim R = Rows("select LabelName, AllDay, StartDate, AutoMoveCount, AutoMoveDone, CustPhone from Appointments order by UniqueID")
        ' The original and the copy. Ordering by UniqueID puts the original first.
        Assert.Equal(2, R.Count)
        ' The copy is also Absent because its LabelName is taken from the original after the first
        ' step has already changed it.
        Assert.Equal({"Absent", "Absent"}, {R(0)("LabelName"), R(1)("LabelName")})
        Assert.True(CBool(R(0)("AutoMoveDone")))
        Assert.Equal(Today.AddDays(1), CDate(R(1)("StartDate")))
        Assert.Equal({True, False}, {CBool(R(1)("AllDay")), CBool(R(1)("AutoMoveDone"))})
        ' The copy starts with an AutoMoveCount of 1 and keeps the customer's phone.
        Assert.Equal({1, "0500000200"}, {CInt(R(1)("AutoMoveCount")), R(1)("CustPhone")})
        ' Exactly one EventViewer row named with today's date shows that the run was logged once.
        Assert.Equal(1, CInt(Scalar("select count(*) from EventViewer where Name = @p0", "Appointments_Process_" & Now.ToString("yyyy_MM_dd"))))
    End Sub

    <Fact>
    Public Sub S3_ReminderIsSentLoggedAndMarked()
        Dim T = Tag()
        ResetAppointments()
        ' Starts in two hours, within the 24-hour first reminder that Base sets, and has no
        ' reminder sent yet.
        Exec("insert into Appointments (Subject, DrName, StartDate, EndDate, AllDay, CustReminderSmsEnab, CustPhone, LabelName) values (@p0, 'Dr Sami', @p1, @p2, 0, 0, '0500000201', 'Unconfirmed')", "Ali " & T, Now.AddHours(2), Now.AddHours(3))
        LoadService()
        Dim Mark = OutboxLength()
        Call New AppointmentReminderSms().SendSms()
        Dim R = Rows("select SmsStatue, SmsToNum, SmsType from sms where SmsAppID = (select UniqueID from Appointments) and Code = 'Appointment Sms Num 1'")
        Assert.Equal(1, R.Count)
        ' The stored number swaps the leading 0 for Base's zip code 966, so 0500000201 becomes
        ' 966500000201.
        Assert.Equal({True, "966500000201", "ReminderSms"}, {CBool(R(0)("SmsStatue")), R(0)("SmsToNum"), R(0)("SmsType")})
        Assert.True(CBool(Scalar("select CustReminderSms1 from Appointments")))
        ' The sent text must show Base's R1 template with the appointment's subject in it.
        Assert.Contains("R1 Ali " & T, SentSince(Mark))
    End Sub

    <Fact>
    Public Sub S4_OwnerSmsOfAnEndedWindowIsScheduled()
        Exec("delete from sms")
        SetOwnerWindow("Early", "00:00", "00:01")
        ' TodayEnded is true from 00:02 on, a minute after today's window closes at 00:01.
        Dim TodayEnded = Now.TimeOfDay >= New TimeSpan(0, 2, 0)
        LoadService().CheckOwnerSms()
        Dim Day = Today.AddDays(-1).ToString("yyyy-MM-dd")
        ' Code is built from yesterday's date as "yyyy-MM-dd 00:00 / yyyy-MM-dd 00:01".
        Dim R = Rows("select SmsToNum, SmsText, IsScheduled, SmsStatue from sms where SmsType = 'Automatic Owner Sms - Early' and Code = @p0", $"{Day} 00:00 / {Day} 00:01")
        Assert.Equal(1, R.Count)
        Assert.Equal({"966500000100", True, False}, {R(0)("SmsToNum"), CBool(R(0)("IsScheduled")), CBool(R(0)("SmsStatue"))})
        Assert.StartsWith("Income ", Convert.ToString(R(0)("SmsText")))
        ' One row for yesterday's window is always expected; a second one, for today's window,
        ' only when the test runs at 00:02 or later.
        Assert.Equal(If(TodayEnded, 2, 1), CInt(Scalar("select count(*) from sms")))
    End Sub

    <Fact>
    Public Sub S5_ScheduledSmsIsSentAndItsRowUpdated()
        Dim T = Tag()
        Exec("delete from sms")
        ' Two scheduled rows, one of them Disabled. Only the enabled row may be sent, and the
        ' disabled row keeps SmsStatue 0.
        Exec("insert into sms (SmsToNum, SmsText, SmsType, SmsStatue, IsScheduled, Code, Disabled) values ('966500000302', @p0, 'Scheduled', 0, 1, 'S5', 0), ('966500000302', @p1, 'Scheduled', 0, 1, 'S5 off', 1)", "S5 " & T, "Off " & T)
        Dim Mark = OutboxLength()
        Component.Other.CheckscheduledSms(Settings(), New SMS.SMS("clinic", "clinic123", "CLINIC"))
        ' Code "S5" sorts before "S5 off", so R(0) is the enabled row.
        Dim R = Rows("select SmsStatue, SmsEvent, Disabled from sms order by Code")
        Assert.Equal({True, False, False, True}, {CBool(R(0)("SmsStatue")), CBool(R(0)("Disabled")), CBool(R(1)("SmsStatue")), CBool(R(1)("Disabled"))})
        Assert.Contains("تم الإرسال بنجاح", Convert.ToString(R(0)("SmsEvent")))
        Dim Sent = SentSince(Mark)
        Assert.Contains("S5 " & T, Sent)
        Assert.DoesNotContain("Off " & T, Sent)
    End Sub

    <Fact>
    Public Sub S6_BalanceAlarmGoesOnceADayOnlyUnderTheSetPoints()
        Exec("delete from sms")
        Dim Sms As New SMS.SMS("clinic", "clinic123", "CLINIC")
        ' With the set point at 1 no alarm row is written. With 100000000 below, one alarm is.
        Component.Other.CheckBalanceAlaram(Settings("SetBalanceAlarm_Enb=True", "SetBalanceAlarm_Points=1"), Sms)
        Assert.Equal(0, CInt(Scalar("select count(*) from sms")))
        Dim Mark = OutboxLength()
        Component.Other.CheckBalanceAlaram(Settings("SetBalanceAlarm_Enb=True", "SetBalanceAlarm_Points=100000000"), Sms)
        ' A second call on the same day adds nothing: the alarm's Code carries today's date, and
        ' only one line reaches the outbox.
        Component.Other.CheckBalanceAlaram(Settings("SetBalanceAlarm_Enb=True", "SetBalanceAlarm_Points=100000000"), Sms)
        Assert.True(CBool(Scalar("select SmsStatue from sms where SmsType = 'Balance Alarm' and Code = @p0", "Balance Alarm " & Now.ToString("yyyy-MM-dd"))))
        ' Outbox lines are split on LF, so Assert.Single needs exactly one line sent since Mark.
        Dim Sent = SentSince(Mark).Trim().Split(ChrW(10))
        Assert.Single(Sent)
        Assert.Contains("966500000100", Sent(0))
    End Sub

    <Fact>
    Public Sub S7_LicenceExpirySmsGoesWithinTheSetDays()
        ' The licence expires three days from today.
        Exec("delete from sms; delete from [Values] where Name = 'LicenseExpiryDate'; insert into [Values] (Name, Value) values ('LicenseExpiryDate', @p0)", Today.AddDays(3).ToString("yyyy-MM-dd"))
        ' Two days is fewer than the three days left, so no SMS is expected. The call with 7 days
        ' below covers them and sends one containing the expiry date.
        ExpiredDateCore.SendLicenseExpiryDateSMS(Settings("SetLicenseExpirySms_Enb=True", "SetLicenseExpirySms_Days=2"))
        Assert.Equal(0, CInt(Scalar("select count(*) from sms")))
        Dim Mark = OutboxLength()
        ExpiredDateCore.SendLicenseExpiryDateSMS(Settings("SetLicenseExpirySms_Enb=True", "SetLicenseExpirySms_Days=7"))
        Assert.True(CBool(Scalar("select SmsStatue from sms where SmsType = 'License Expiry'")))
        Assert.Contains(Today.AddDays(3).ToString("yyyy-MM-dd"), SentSince(Mark))
    End Sub

    <Fact>
    Public Sub S8_AlarmedUserNoteIsSentOnceAndMarked()
        Dim T = Tag()
        Exec("delete from sms; delete from UserNotes")
        ' One note was due five minutes ago and the other is due tomorrow. Two calls must send the
        ' due note once and leave the later note unsent.
        Exec("insert into UserNotes (UserName, Note, AlarmDateTime, SmsNumber, SmsSent) values ('admin', @p0, @p1, '0500000303', 0), ('admin', @p2, @p3, '0500000304', 0)", "Due " & T, Now.AddMinutes(-5), "Later " & T, Now.AddDays(1))
        Dim Mark = OutboxLength()
        Component.UserNoteSms.SendAlarmedUserNoteSMS(Settings())
        Component.UserNoteSms.SendAlarmedUserNoteSMS(Settings())
        Dim Sent = SentSince(Mark)
        Assert.Single(Sent.Trim().Split(ChrW(10)))
        Assert.Contains("Due " & T, Sent)
        Assert.Contains("966500000303", Sent)
        ' Ordered by NoteID, the due note comes first.
        Assert.Equal({True, False}, Rows("select SmsSent from UserNotes order by NoteID").Cast(Of DataRow).Select(Function(r) CBool(r(0))).ToArray)
    End Sub

    <Fact>
    Public Sub S9_DocumentsAreUploadedToTheDocumentServerAndMarkedSynced()
        Dim T = Tag()
        Exec("delete from OnlineDocuments")
        Exec("insert into OnlineDocuments (FileName, FileData, Synced) values (@p0, @p1, 0)", T & " report.txt", Encoding.UTF8.GetBytes("report " & T))
        ' The upload goes to the ServerUrl from the settings. The file is then read back from the
        ' local port 8080 under the same documents/tests path, with the space sent as %20.
        Component.OnlineDocuments.RemoteServerDocumentSync(Settings("SetOnlineDocuments_Enb=True", "SetOnlineDocuments_ServerUrl=http://docs.clinic.test/documents/tests"))
        Assert.True(CBool(Scalar("select Synced from OnlineDocuments")))
        Dim Id = Scalar("select DocID from OnlineDocuments")
        Assert.Equal("report " & T, New Net.WebClient().DownloadString($"http://127.0.0.1:8080/documents/tests/{Id}/{T}%20report.txt"))
    End Sub

    <Fact>
    Public Sub S10_OldSmsAndEventsMoveToTheArchiveOnceADay()
        Exec("delete from sms; delete from sms_Archive; delete from EventViewer_Archive; delete from EventViewer where Name like 'Archived_Tables_%' or Name like 'S10%'")
        ' One sms row and one event are 40 days old and one of each is from today. With Days=30
        ' only the old ones move to the archive.
        Exec("insert into sms (SmsText, SmsType, SmsDateTime) values ('old', 'S10', @p0), ('new', 'S10', @p1); insert into EventViewer (Name, Type, DateTime) values ('S10 old', 'Info', @p0), ('S10 new', 'Info', @p1)", Today.AddDays(-40), Today)
        Dim Archive = Sub() Component.Other.CheckArchivedTables(Settings("SetArchivedTables_Enb=True", "SetArchivedTables_Days=30"))
        Archive()
        Exec("insert into sms (SmsText, SmsType, SmsDateTime) values ('old too', 'S10', @p0)", Today.AddDays(-40))
        ' This second call comes after a new 40-day-old sms has been added, yet the once-a-day
        ' rule leaves that row in sms. That is why two sms rows remain below.
        Archive()
        Assert.Equal({2, 0}, {CInt(Scalar("select count(*) from sms")), CInt(Scalar("select count(*) from sms where SmsText = 'old'"))})
        Assert.Equal("old", Scalar("select SmsText from sms_Archive"))
        Assert.Equal("S10 new", Scalar("select Name from EventViewer where Name like 'S10%'"))
        Assert.Equal("S10 old", Scalar("select Name from EventViewer_Archive"))
    End Sub
End Class
