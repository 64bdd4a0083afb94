''' <summary>The rules the jobs rest on: owner-SMS windows, reminder slots, the wizard's day and moves, Torlador's grouping.</summary>
<Collection("Clinic")>
Public Class RuleTests
    <Fact>
    Public Sub OwnerSmsWindowGoesOnceAfterItEndsAndBelongsToTheDayItBegan()
        ' The counts below assume an empty sms table, because each window that gets sent leaves
        ' one row here.
        Exec("delete from sms")
        ' The Night window runs from 22:00 to 06:00 and so crosses midnight: the window that ends
        ' Wednesday at 06:00 began on Tuesday evening.
        SetOwnerWindow("Night", "22:00", "06:00")
        Dim Service = LoadService()
        ' _CheckOwnerSms is private, so the test reaches it through reflection. Its second
        ' argument is the list of day numbers split from a comma string such as "2" or "2,3".
        Dim Check = Sub(At As Date, Days As String) GetType(Service1).GetMethod("_CheckOwnerSms", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Service, {At, Days.Split(","c).ToList()})
        Dim Wednesday As New Date(2026, 3, 4)
        ' At 05:00 on Wednesday the window that began Tuesday at 22:00 is still open, so this call
        ' must not send. Day 2 is the Tuesday on which the window began.
        Check(Wednesday.AddHours(5), "2")
        ' At 07:00 the window has ended, but the day list holds only 3, Wednesday. A window counts
        ' for the day it began, so this call must not send either.
        Check(Wednesday.AddHours(7), "3")
        Assert.Equal(0, CInt(Scalar("select count(*) from sms")))
        Check(Wednesday.AddHours(7), "2")
        ' Checking again at 09:00 must not send the same window a second time. The Code of the one
        ' row records the window's start and end.
        Check(Wednesday.AddHours(9), "2")
        Assert.Equal("2026-03-03 22:00 / 2026-03-04 06:00", Scalar("select Code from sms where SmsType = 'Automatic Owner Sms - Night'"))
        Assert.Equal(1, CInt(Scalar("select count(*) from sms")))
    End Sub

    <Fact>
    Public Sub ReminderSlotOneGoesToUnconfirmedAndSlotTwoToConfirmedWithinTheirHours()
        ResetAppointments()
        ' A and B start in two hours and C in thirty. D is an all-day appointment. The
        ' confirmedBit values NULL, 1 and 0 decide which reminder slot each one may get.
        Exec("insert into Appointments (Subject, StartDate, EndDate, AllDay, CustReminderSmsEnab, CustPhone, confirmedBit) values
('A', @p0, @p0, 0, 0, '0500000211', NULL), ('B', @p0, @p0, 0, 0, '0500000212', 1), ('C', @p1, @p1, 0, 0, '0500000213', 0), ('D', @p0, @p0, 1, 0, '0500000214', NULL)", Now.AddHours(2), Now.AddHours(30))
        LoadService()
        Dim Reminder As New AppointmentReminderSms
        Reminder.SendSms()
        ' SendSms runs twice, so getting one row per appointment shows that a slot is sent only
        ' once.
        Reminder.SendSms()
        Dim R = Rows("select a.Subject, s.Code from sms s join Appointments a on a.UniqueID = s.SmsAppID order by a.Subject")
        ' Only A, which is unconfirmed, gets slot 1, and only B, which is confirmed, gets slot 2.
        ' C falls outside the hours and all-day D gets nothing.
        Assert.Equal({"A Appointment Sms Num 1", "B Appointment Sms Num 2"}, R.Cast(Of DataRow).Select(Function(x) x(0) & " " & x(1)).ToArray)
    End Sub

    <Fact>
    Public Sub WizardRunsOnceADayAndMovesAllDayAppointmentsInPlaceUpToTheCap()
        ResetAppointments()
        ' Both rows are all-day Absent appointments from yesterday. Moved has been moved once
        ' already and Capped three times.
        Exec("insert into Appointments (Subject, StartDate, EndDate, AllDay, LabelName, AutoMoveCount) values ('Moved', @p0, @p0, 1, 'Absent', 1), ('Capped', @p0, @p0, 1, 'Absent', 3)", Today.AddDays(-1))
        LoadService()
        AppointmentsChangingWizard.StartWork()
        ' Late is added between the two runs. Because it keeps its Unconfirmed label afterwards,
        ' the second StartWork on the same day did nothing.
        Exec("insert into Appointments (Subject, StartDate, EndDate, AllDay, LabelName) values ('Late', @p0, @p1, 0, 'Unconfirmed')", Now.AddHours(-3), Now.AddHours(-2))
        AppointmentsChangingWizard.StartWork()
        Dim R = Rows("select Subject, StartDate, AutoMoveCount, LabelName from Appointments order by Subject")
        ' The same three subjects come back with no extra rows, so moving changes each appointment
        ' in place instead of copying it.
        Assert.Equal({"Capped", "Late", "Moved"}, R.Cast(Of DataRow).Select(Function(x) CStr(x(0))).ToArray)
        Assert.Equal({Today.AddDays(-1), Today.AddDays(1)}, {CDate(R(0)("StartDate")), CDate(R(2)("StartDate"))})
        ' Moved goes from yesterday to tomorrow and its count rises from 1 to 2. Capped is already
        ' at 3, so it keeps both its date and its count.
        Assert.Equal({3, 2}, {CInt(R(0)("AutoMoveCount")), CInt(R(2)("AutoMoveCount"))})
        Assert.Equal("Unconfirmed", R(1)("LabelName"))
    End Sub

    <Fact>
    Public Sub TorladorSendsChunksOfAHundredAndOneSaleCallPerRecipientGln()
        Dim T = Tag()
        ' Clears every table the two uploads read, so that only this run's units are counted.
        Exec("delete from A1_PurchaseInvocesWorks; delete from A1_PurchaseInvoces; delete from A1_OrderWorks; delete from A1_Invoces; delete from A1_Store; delete from A1_Suppliers; delete from Customers")
        ' PurchaseUnits takes 101 serials built from this run's tag plus 000 to 100. Its return
        ' value is used as the invoices' Store below.
        Dim Store = PurchaseUnits(Enumerable.Range(0, 101).Select(Function(i) T & i.ToString("000")).ToArray)
        Dim Connector As New TorladorConnector(0)
        ' TakeCredentialFromStore makes the connector read its login from the store rather than
        ' from the options.
        Dim Upload = Function(Type As TorladorOperationTypeEnum) Connector.UploadOperationList(New TorladorOperationOptions With {.Type = Type, .TakeCredentialFromStore = True})
        Upload(TorladorOperationTypeEnum.Purchase)
        ' The 101 purchased units are split into notifications of 100 and 1, all with RC 00000.
        ' Ordering by count gives {1, 100}.
        Assert.Equal({1, 100}, Rows("select count(*) from A1_PurchaseInvocesWorks where Torlador_RC = '00000' group by Torlador_NotificationID order by count(*)").Cast(Of DataRow).Select(Function(x) CInt(x(0))).ToArray)

        ' One customer has no GLN and the other has one. Each gets its own invoice below, on min
        ' and max CustID.
        Exec("insert into Customers (GLN) values (NULL); insert into Customers (GLN) values ('6281100000048')")
        Exec("insert into A1_Invoces (Date, CustID, Store) values (@p0, (select min(CustID) from Customers), @p1), (@p0, (select max(CustID) from Customers), @p1)", Now, Store)
        ' Serials 000, 001 and X go on the first invoice and 002 on the second. X was never among
        ' the purchased units.
        Exec("insert into A1_OrderWorks (OrderID, Name, GTIN, SN, BN, ExpiredDate, Count, IsReturn) values
((select min(ID) from A1_Invoces), 'P', '06285074000109', @p0, 'B1', '2031-06-30', 1, 0), ((select min(ID) from A1_Invoces), 'P', '06285074000109', @p1, 'B1', '2031-06-30', 1, 0),
((select max(ID) from A1_Invoces), 'P', '06285074000109', @p2, 'B1', '2031-06-30', 1, 0), ((select min(ID) from A1_Invoces), 'P', '06285074000109', @p3, 'B1', '2031-06-30', 1, 0)", T & "000", T & "001", T & "002", T & "X")
        Dim Summary = Upload(TorladorOperationTypeEnum.Sale)
        Dim R = Rows("select SN, Torlador_NotificationID, Torlador_RC from A1_OrderWorks order by SN")
        ' Ordered by SN, the rows are 000, 001, 002 and X, because "0" sorts before "X". The three
        ' purchased serials get 00000 and X gets 10211.
        Assert.Equal({"00000", "00000", "00000", "10211"}, R.Cast(Of DataRow).Select(Function(x) CStr(x(2))).ToArray)
        ' 000, 001 and X share one notification, since they are on the first customer's invoice.
        ' 002, on the other customer's invoice, gets its own.
        Assert.Equal({R(0)(1), R(0)(1)}, {R(1)(1), R(3)(1)})
        Assert.NotEqual(R(0)(1), R(2)(1))
        ' The Arabic summary reports three units uploaded successfully and one uploaded with
        ' notes.
        Assert.Equal("تم رفع 3 وحدة بنجاح، وتم رفع 1 وحدة مع وجود ملاحظات", Summary)
        ' A second Sale upload finds no units to upload and returns that message instead.
        Assert.Equal("لا يوجد وحدات لرفعها", Upload(TorladorOperationTypeEnum.Sale))
    End Sub
End Class
