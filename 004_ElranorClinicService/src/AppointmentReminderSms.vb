' Sends appointment reminder SMS messages in up to two rounds, each with its own enable flag,
' look-ahead hours and message template, all read from application settings when the object is
' constructed. SendSms runs each enabled round. GetInforFromAppAndSendSms loads the due
' appointments with the query from GetSQL and hands each row to Smsreminder. Smsreminder looks up
' an earlier Sms record for the same appointment and round, sends the text built by GetSmsTxt,
' then updates or inserts that record. It also writes the send status into the appointment's
' reminder column, which GetSQL filters on.
Imports Elranor.Core
Imports Elranor.Core.SMS
Imports System.Data
Imports System.Data.SqlClient
Imports Elranor.Clinic.Core
Imports System.Globalization

Public Class AppointmentReminderSms

    ''' <summary>
    ''' Round one settings. The hour value stays text because it is spliced directly into the SQL
    ''' window.
    ''' </summary>
    Dim Sms1Enab As Boolean
    Dim Sms1Hour As String
    Dim SmsReminderTxt1 As String

    Dim Sms2Hour As String
    Dim Sms2Enab As Boolean
    Dim SmsReminderTxt2 As String

    ''' <summary>
    ''' Earliest hour of the server's day at which either round may send, compared against
    ''' DATEPART(hour, GETDATE()).
    ''' </summary>
    Dim SmsStartHourSending As Integer
    ''' <summary>
    ''' When true, round one targets only unconfirmed appointments and round two only confirmed
    ''' ones.
    ''' </summary>
    Dim SmsReminderConvEnb As Boolean = False

    ''' <summary>
    ''' Settings are loaded once per instance, so changed settings take effect only in a new
    ''' instance.
    ''' </summary>
    Sub New()
        Settings()
    End Sub

    ''' <summary>
    ''' Both rounds share one Try, so an exception in round one skips round two. The exception is
    ''' logged rather than rethrown.
    ''' </summary>
    Public Sub SendSms()
        Try
            ' A round with an empty hour setting is skipped, because that value is inserted into
            ' the query text.
            If Sms1Enab And Sms1Hour <> "" Then
                GetInforFromAppAndSendSms(1)
            End If

            If Sms2Enab And Sms2Hour <> "" Then
                GetInforFromAppAndSendSms(2)
            End If
        Catch ex As Exception
            Method.CreatError("     ---- Error When Check Appointments Sms -----" & ex.ToString)
        End Try
    End Sub

    Public Sub GetInforFromAppAndSendSms(ByVal SmsNumber As Integer)
        Dim DT As DataTable
        Dim SelectSql As String

        SelectSql = GetSQL(SmsNumber)

        DT = Sql.GetDataTable(SelectSql, Nothing, "", Sql.DefaultTimeOut, Nothing)

        For Each Row In DT.Rows

            ' The appointment date feeds the message text, so rows without one are not sent.
            If IsDBNull(Row("StartDate")) Then Continue For

            Dim CustPhone As String = ""
            Dim CustName As String = Nothing
            Dim CustDrName As String = Nothing
            ' Assigning Nothing to an Integer gives 0, so a null CustID is passed as 0.
            Dim CustID As Integer = Nothing
            Dim Description As String = ""

            If Not IsDBNull(Row("Description")) Then
                Description = Row("Description")
            End If
            If Not IsDBNull(Row("Subject")) Then
                CustName = Row("Subject")
            End If
            If Not IsDBNull(Row("DrName")) Then
                CustDrName = Row("DrName")
            End If
            If Not IsDBNull(Row("CustPhone")) Then
                CustPhone = Row("CustPhone")
            End If
            If Not IsDBNull(Row("CustID")) Then
                CustID = Row("CustID")
            End If

            ' A null ResourceID becomes 0 and is used as the doctor ID. If no doctor matches, the
            ' clinic number and doctor phone stay empty.
            Smsreminder(CustName, CustPhone, CustDrName, Row("StartDate"), CustID, Row("UniqueID"), SmsNumber, If(IsDBNull(Row("ResourceID")), 0, Row("ResourceID")), Description)

        Next

        DT.Dispose()

    End Sub

    Public Sub Smsreminder(ByVal CustName As String, ByVal CustPhone As String, ByVal CustDrName As String, ByVal AppDate As Date, _
                           ByVal CustId As Integer, ByVal CurrentAppID As Integer, ByVal SmsNumber As Integer, ByVal DrID As Integer, ByVal Description As String)

        ' With no SMS provider configured, nothing is sent and no status is written, so the
        ' appointment stays eligible for later runs.
        If Methodes.SMSFunction Is Nothing Then Exit Sub

        Dim Status As Integer = 0
        ' The code identifies the round, for example "Appointment Sms Num 2". Together with
        ' SmsAppID it locates this appointment's history row in Sms.
        Dim Code As String = "Appointment Sms Num " & SmsNumber

        Dim SelectSql = "SELECT  *  FROM Sms 
            WHERE 
            SmsAppID = " & CurrentAppID & " and
            Code ='" & Code & "'"
        Dim DT = Sql.GetDataTable(SelectSql, Nothing, "", Sql.DefaultTimeOut, Nothing)
        ' A Disabled flag on an earlier record stops all further attempts for this appointment and
        ' round. That flag is set from the provider's ShouldDisableSMS.
        If DT.Rows.Count > 0 Then
            Dim d = If(IsDBNull(DT.Rows(0)("Disabled")), False, DT.Rows(0)("Disabled"))
            If CBool(d) Then Exit Sub
        End If

        Method.CheckLocalMobileNumber(CustPhone, Methodes.LocalCityCode, Methodes.LocalNumberRang, True)
        Dim DTDr = Sql.GetDataTable("select isnull(DrClinicNum,'') as DrClinicNum,isnull(ReciveAppSMSReminder,0) as ReciveAppSMSReminder,isnull(DrPhone,'') as DrPhone from Drs where DrID =  " & DrID, Nothing, "", Sql.DefaultTimeOut, Nothing)
        Dim DrClinicNumber = ""
        Dim ReciveAppSMSReminder As Boolean = False
        Dim DrPhone = ""
        If Not DTDr Is Nothing AndAlso DTDr.Rows.Count > 0 Then
            DrClinicNumber = DTDr.Rows(0)("DrClinicNum")
            ReciveAppSMSReminder = DTDr.Rows(0)("ReciveAppSMSReminder")
            DrPhone = DTDr.Rows(0)("DrPhone")
        End If

        If ReciveAppSMSReminder AndAlso Not String.IsNullOrEmpty(DrPhone) Then
            Method.CheckLocalMobileNumber(DrPhone, Methodes.LocalCityCode, Methodes.LocalNumberRang, True)
            ' When the doctor opts in, the recipient string becomes a comma-separated pair,
            ' customer then doctor, and is sent in one SendSms call.
            CustPhone &= "," & DrPhone
        End If

        ' The doctor's DrClinicNum fills the clinic-name token of the template.
        Dim SmsTxt = GetSmsTxt(CustName, CustDrName, AppDate, CustId, CurrentAppID, SmsNumber, If(DrClinicNumber, ""), Description)

        Dim res = Methodes.SMSFunction.SendSms(CustPhone, SmsTxt, "")

        ' CInt(True) is -1 in VB and CInt(False) is 0. The same value goes to both the Sms record
        ' and the appointment.
        Status = CInt(res.Sent)

        If DT.Rows.Count > 0 Then
            Dim SmsID As Integer = DT.Rows(0)("SmsID")
            Dim BDsmstxt As String = If(IsDBNull(DT.Rows(0)("SmsText")), "", DT.Rows(0)("SmsText"))
            Dim BDsmsEvent As String = If(IsDBNull(DT.Rows(0)("SmsEvent")), "", DT.Rows(0)("SmsEvent"))
            Dim SmsEvent = ""

            ' The event log grows by appending each result. The provider's text is added only when
            ' the rebuilt text differs from the stored one.
            If BDsmstxt <> SmsTxt Then
                SmsEvent = BDsmsEvent & vbCrLf & vbCrLf & res.Result & vbCrLf & res.SmsTxt
            Else
                SmsEvent = BDsmsEvent & vbCrLf & vbCrLf & res.Result
            End If

            Dim SetSql = "
UPDATE Sms SET 
SmsEvent = @SmsEvent,
Disabled = @Disabled,
SmsStatue = @SmsStatue,
APIResponse = @APIResponse
WHERE 
SmsID = @SmsID"
            Dim Para As New Dictionary(Of String, Object)
            Para.Add("@SmsID", SmsID)
            Para.Add("@SmsStatue", Status)
            Para.Add("@SmsEvent", SmsEvent)
            Para.Add("@APIResponse", res.APIResponse)
            Para.Add("@Disabled", res.ShouldDisableSMS)
            Sql.SetData(SetSql, Para, "", Sql.DefaultTimeOut)

        Else
            ' A first attempt inserts a new record, taking the date and time separately from the
            ' server clock.
            Dim InSertSql = "
 insert into sms 
([SmsFrom],[SmsToName],[SmsToNum],
[SmsText],[SmsType],[SmsEvent],
[SmsDateTime],[Time],[SmsStatue],
[SmsToID],[SmsAppID],[Code],
[AccountSenderName],[APIResponse],Disabled) 
values
('Elranor.Clinic.Service',@SmsToName,@SmsToNum,
@SmsText,'ReminderSms',@SmsEvent,
convert(date,getdate()),convert(Time,getdate()),@SmsStatue,
@SmsToID,@SmsAppID, @Code,
@AccountSenderName,@APIResponse,@Disabled)"
            Dim Para As New Dictionary(Of String, Object)
            Para.Add("@SmsToName", CustName)
            Para.Add("@SmsToNum", CustPhone)
            Para.Add("@SmsText", SmsTxt)
            Para.Add("@SmsEvent", res.Result)
            Para.Add("@SmsStatue", Status)
            Para.Add("@SmsToID", CustId.ToString())
            Para.Add("@SmsAppID", CurrentAppID)
            Para.Add("@Code", Code)
            Para.Add("@AccountSenderName", Methodes.SMSFunction.SenderName)
            Para.Add("@APIResponse", res.APIResponse)
            Para.Add("@Disabled", res.ShouldDisableSMS)
            Sql.SetData(InSertSql, Para, "", Sql.DefaultTimeOut)

        End If

        ' A status of 0 leaves the appointment matching GetSQL's "= 0 or is null" filter, so a
        ' failed send is retried on the next run. A status of -1 excludes it.
        Select Case SmsNumber
            Case 1
                Sql.SetData("UPDATE Appointments SET CustReminderSms1 = " & Status & " WHERE (UniqueID = " & CurrentAppID & "); ", Nothing, "", Sql.DefaultTimeOut)
            Case 2
                Sql.SetData("UPDATE Appointments SET CustReminderSms2 = " & Status & " WHERE (UniqueID = " & CurrentAppID & "); ", Nothing, "", Sql.DefaultTimeOut)
        End Select

    End Sub

    ''' <summary>
    ''' Joins every condition with "and" after the base select. For example, with hour "24" and
    ''' start hour 9, it selects appointments starting within the next 24 hours that are not
    ''' all-day, have CustReminderSmsEnab = 0 and no reminder mark yet, and only while the server
    ''' hour is 9 or later.
    ''' </summary>
    Public Function GetSQL(ByVal SmsNumber As Integer) As String

        Dim RetStrSql = "Select Appointments.* from Appointments Where "
        Dim LstWhr As New List(Of String)
        LstWhr.Add(" CustReminderSmsEnab = 0  ")
        LstWhr.Add(" allday = 0 ")

        Select Case SmsNumber
            Case 1
                LstWhr.Add("( CustReminderSms1 = 0 or CustReminderSms1 is null) ")
                LstWhr.Add(" (StartDate BETWEEN GETDATE() AND dateadd(HOUR," & Sms1Hour & ",getdate())) and DATEPART(hour,getdate()) >= " & SmsStartHourSending)

                If SmsReminderConvEnb Then
                    LstWhr.Add("( confirmedBit <> 1 or confirmedBit is null )")
                End If
            Case 2
                LstWhr.Add(" (CustReminderSms2 = 0 or CustReminderSms2 is null )")
                LstWhr.Add(" (StartDate BETWEEN GETDATE() AND dateadd(HOUR," & Sms2Hour & ",getdate())) and DATEPART(hour,getdate()) >= " & SmsStartHourSending)

                If SmsReminderConvEnb Then
                    LstWhr.Add(" confirmedBit = 1 ")
                End If
        End Select
        Return RetStrSql & String.Join(" and ", LstWhr)
    End Function

    Public Function GetSmsTxt(ByVal CustName As String, ByVal CustDrName As String, ByVal AppDate As Date, ByVal CustId As Integer, ByVal CurrentAppID As Integer, ByVal SmsNumber As Integer, ByVal ClinicName As String, ByVal Description As String) As String

        Dim ci As CultureInfo = CultureInfo.GetCultureInfo("en-us")

        ' Splits the en-US text "month/day/year time" at the space and then at the slashes, and
        ' reorders the parts to year-month-day without zero padding. For example, month 3 and day
        ' 7 give year-3-7.
        Dim strdate() As String = AppDate.ToString(ci).Split(New Char() {" "c})
        Dim date1() As String = strdate(0).Split(New Char() {"/"c})
        Dim DateTxt As String = date1(2) & "-" & date1(0) & "-" & date1(1)
        ' No culture is passed here, so the AM/PM designator follows the current thread culture.
        Dim TimeTxt As String = AppDate.ToString("hh:mm tt")

        Dim TXt = ""
        If SmsNumber = 1 Then
            TXt = SmsReminderTxt1
        Else
            TXt = SmsReminderTxt2
        End If

        Dim RetTxt = TXt

        ' Replaces template tokens with values. bb1 and nn1 take only the first word of the
        ' customer and doctor names.
        RetTxt = RetTxt.Replace("xx1", CustName).
                        Replace("cc1", TimeTxt).
                        Replace("zz1", DateTxt).
                        Replace("vv1", CustDrName).
                        Replace("bb1", Split(CustName, " ")(0)).
                        Replace("nn1", Split(CustDrName, " ")(0)).
                        Replace("ss1", ClinicName).
                        Replace("tt2", Description)

        ' The weekday name for tt1 is formatted with the "ar" culture.
        If RetTxt.Contains("tt1") Then RetTxt = RetTxt.Replace("tt1", AppDate.ToString("dddd", New CultureInfo("ar")))
        Return RetTxt

    End Function

    Public Sub Settings()
        ' With Resume Next, a failing lookup leaves its field at the current value and the
        ' following lookups still run.
        On Error Resume Next
        Methodes.ElranorAppLS.TryGetValue("C1_SmsReminder1Enb", Sms1Enab)
        Methodes.ElranorAppLS.TryGetValue("C1_SmsReminder1Hour", Sms1Hour)
        Methodes.ElranorAppLS.TryGetValue("C1_SmsReminderTxt", SmsReminderTxt1)

        Methodes.ElranorAppLS.TryGetValue("C1_SmsReminder2Enb", Sms2Enab)
        Methodes.ElranorAppLS.TryGetValue("C1_SmsReminder2Hour", Sms2Hour)
        Methodes.ElranorAppLS.TryGetValue("C1_SmsReminderTxt2", SmsReminderTxt2)

        Methodes.ElranorAppLS.TryGetValue("C1_SmsReminderConvEnb", SmsReminderConvEnb)
        Methodes.ElranorAppLS.TryGetValue("C1_SmsReminderStartHour", SmsStartHourSending)
    End Sub

End Class
