' Runs a once-a-day housekeeping pass over clinic appointments inside a configured time-of-day
' window. RefreshSettings loads the switches, the move limit and the window from ElranorAppLS into
' module fields, and must run before StartWork, which reads only those fields. StartWork uses a
' row in EventViewer named after today's date as a daily marker. With no marker, it relabels
' overdue appointments, moves recent no-shows to tomorrow and then writes the marker, so later
' calls that day do nothing.
Imports Elranor.Core.Sql

Public Module AppointmentsChangingWizard
    ''' <summary>
    ''' These are the bounds of the daily window and are compared with the current time of day. They
    ''' stay zero until RefreshSettings parses a value, and a zero-to-zero window matches only exact
    ''' midnight.
    ''' </summary>
    Private AppArriaivalStartH As TimeSpan
    Private AppArriaivalEndH As TimeSpan
#Region "_________________ SettingsFromClinicInfo ______________"
    Private OldAppNotChangedToNotAttend As Boolean = False
    Private OldAppNotChangedToWaitNextDayEnb As Boolean = False
    ''' <summary>
    ''' This is an exclusive upper bound on AutoMoveCount: with 7, an appointment already moved 7
    ''' times is no longer selected.
    ''' </summary>
    Private OldAppNotChangedToWaitNextDayDays As Integer = 7
#End Region
    Public Sub RefreshSettings()

        ' The fields themselves are the lookup targets, so calling this again picks up changed
        ' settings without a restart.
        ElranorAppLS.TryGetValue("SetAppointmentDialog_OldAppNotChangedToNotAttend", OldAppNotChangedToNotAttend)
        ElranorAppLS.TryGetValue("SetAppointmentDialog_OldAppNotChangedToWaitNextDayEnb", OldAppNotChangedToWaitNextDayEnb)
        ElranorAppLS.TryGetValue("SetAppointmentDialog_OldAppNotChangedToWaitNextDayDays", OldAppNotChangedToWaitNextDayDays)
        Dim AppArriaivalStartHS As String = "" : Dim AppArriaivalEndHS As String = ""
        ElranorAppLS.TryGetValue("SetAppointmentDialog_AppArriaivalStartH", AppArriaivalStartHS)
        ElranorAppLS.TryGetValue("SetAppointmentDialog_AppArriaivalEndH", AppArriaivalEndHS)
        ' A value like "08:30" splits into hour 8 and minute 30, giving 08:30:00. An empty string
        ' keeps the previous bound, and text without a colon raises an exception that this method
        ' does not catch.
        If AppArriaivalStartHS <> "" Then
            AppArriaivalStartH = New TimeSpan(AppArriaivalStartHS.Split(":")(0), AppArriaivalStartHS.Split(":")(1), 0)
        End If
        If AppArriaivalEndHS <> "" Then
            AppArriaivalEndH = New TimeSpan(AppArriaivalEndHS.Split(":")(0), AppArriaivalEndHS.Split(":")(1), 0)
        End If
    End Sub
    Public Sub StartWork()
        Try
            ' One clock reading feeds the window test, the marker name and the target date of
            ' moved appointments, so all three agree within a call.
            Dim DateTimeNow = Methodes.DateTimeNow()

            ' Both ends are inclusive: with 08:00 and 10:00, a call at 09:15 proceeds and one at
            ' 10:01 returns.
            If DateTimeNow.TimeOfDay >= AppArriaivalStartH AndAlso DateTimeNow.TimeOfDay <= AppArriaivalEndH Then
            Else
                Exit Sub 'طالما مش فتره تخزين المواعيد يبقا مش هنعمل اي حاجه 
            End If
            ' Because the name carries today's year, month and day, each day gets its own marker
            ' row.
            Dim AppointmentsProcessEventViewer_Name As String = "Appointments_Process_" & DateTimeNow.ToString("yyyy_MM_dd")
            Dim CountDic As New Dictionary(Of String, Object)
            CountDic.Add("@Name", AppointmentsProcessEventViewer_Name)
            Dim CountTest = Sql.GetObject("Select Count(*) from EventViewer where  [Name] = @Name", CountDic)
            If CountTest = 0 Then ' اذا كانت العملية لم تتم اليوم

                'update UnConv apps to notAttend/NoResponse
                If OldAppNotChangedToNotAttend Then ' لو فعال تغيير المواعيد الفائتة الغير اتغيرت الي غاب 
                    ' This runs before the move step, so appointments relabeled here as NotAttend
                    ' are already candidates for moving in the same pass. The new label is the
                    ' text of the first AppType row of type NotAttend.
                    Sql.SetData("update Appointments set LabelName = (Select top 1 AppTypeTxt from AppType where [Type] = 'NotAttend' ) from Appointments as a left join AppType as b on a.LabelName = b.AppTypeTxt where (b.type = 'UnConv' or b.type = 'Conv') and EndDate < getdate() ",, TimeOut:=Sql.DefaultTimeOut)
                End If

                'Change Old Appointments with out change it from notAttend/NoResponse to Wait next day automaticly
                If OldAppNotChangedToWaitNextDayEnb Then ' لو فعال تغيير المواعيد الفائته من الديجور غاب لليوم اللي بعده
                    ' Since AND binds tighter than OR, the filter reads as EndDate in the last 7
                    ' days, or StartDate in the last 7 days for all-day rows. The 7-day look-back
                    ' is fixed, while the move limit is spliced into the text in place of
                    ' @MovementCount rather than passed as a parameter.
                    Dim Dt = Sql.GetDataTable("select * from Appointments as a left join AppType as b on a.LabelName = b.AppTypeTxt where (b.type = 'NotAttend') and ((EndDate between DATEADD(day,-7, GETDATE()) and GetDate() ) or (StartDate between DATEADD(day,-7, GETDATE()) and GetDate() ) and AllDay = 1 )  and  (a.AutoMoveDone is null or a.AutoMoveDone = 0)   and (a.AutoMoveCount is null or a.AutoMoveCount < @MovementCount)".Replace("@MovementCount", OldAppNotChangedToWaitNextDayDays), TimeOut:=Sql.DefaultTimeOut)
                    For Each DR In Dt.Rows
                        ' Null columns fall back to False, 0 or Nothing, so each row is read
                        ' without separate checks.
                        Dim AllDay As Boolean = If(IsDBNull(DR("AllDay")), False, DR("AllDay"))
                        Dim UniqueID As Integer = If(IsDBNull(DR("UniqueID")), 0, DR("UniqueID"))
                        Dim AutoMoveDone As Boolean = If(IsDBNull(DR("AutoMoveDone")), False, DR("AutoMoveDone"))
                        Dim AutoMoveCount As Integer = If(IsDBNull(DR("AutoMoveCount")), 0, DR("AutoMoveCount"))
                        Dim OldAppStartDate As Date = If(IsDBNull(DR("StartDate")), Nothing, DR("StartDate"))
                        Dim OldAppEndDate As Date = If(IsDBNull(DR("EndDate")), Nothing, DR("EndDate"))

                        ' This is midnight at the start of tomorrow: a run at 09:15 gives 00:00 of
                        ' the next day, used as both start and end.
                        Dim NewAppNextDateMorning = New Date(DateTimeNow.Year, DateTimeNow.Month, DateTimeNow.Day, 0, 0, 0).AddDays(1)

                        Dim Dic As New Dictionary(Of String, Object)
                        Dic.Add("@StartDate", NewAppNextDateMorning)
                        Dic.Add("@EndDate", NewAppNextDateMorning)
                        Dim Description As String = If(IsDBNull(DR("Description")), "", DR("Description"))
                        ' The move note goes on its own line after any existing text, and the old
                        ' start date uses the default date formatting.
                        If Description <> "" Then Description &= vbCrLf
                        Description &= $"Moved From {OldAppStartDate} To {NewAppNextDateMorning}"
                        Dic.Add("@Description", Description)

                        ' All-day rows move in place and their AutoMoveCount grows by one, so once
                        ' the limit is reached the query stops selecting them.
                        If AllDay Then
                            Sql.SetData("Update Appointments set Description = @Description, StartDate = @StartDate,EndDate = @EndDate,AutoMoveCount = isnull(AutoMoveCount,0) + 1 where UniqueID = " & UniqueID, Dic, TimeOut:=Sql.DefaultTimeOut)
                        Else
                            'Move ToDayApp and Insert New One For Next Date
                            Dim NewApp As String = <x>
INSERT INTO [Appointments]
           ([Type],[StartDate],[EndDate],[AllDay],[Subject]
           ,[Description],[Status],[Label],[ResourceID],[CustID]
		   ,[DrName],[CustPhone],[CustReminderSmsEnab],[CustReminderSms1],[CustReminderSms2]
		   ,[UserName],[OutApp],[OutAppString],[RecordingDate],[CustIDXtra]
		   ,[CustGender],[CustPhone2],[Priority],[StatuName]
		   ,[LabelName],[WorkTimeType],[AutoMoveCount],[AutoMoveDone])
VALUES
          (0,@StartDate,@EndDate,1,@Subject
		  ,@Description,@Status,@Label,@ResourceID,@CustID
		  ,@DrName,@CustPhone,@CustReminderSmsEnab,0,0
		  ,@UserName,@OutApp,@OutAppString,GetDate(),@CustIDXtra
		  ,@CustGender,@CustPhone2,@Priority,@StatuName
		  ,@LabelName,@WorkTimeType,1,0)
                                      </x>.Value

                            ' Timed rows stay where they are, and an all-day copy is inserted for
                            ' tomorrow with AutoMoveCount 1. The copy keeps the original
                            ' LabelName, so on later days it can be picked up by the all-day
                            ' branch.
                            Dic.Add("@Subject", GetDBColumnValue(DR, "Subject"))
                            Dic.Add("@Status", GetDBColumnValue(DR, "Status"))
                            Dic.Add("@Label", GetDBColumnValue(DR, "Label"))
                            Dic.Add("@ResourceID", GetDBColumnValue(DR, "ResourceID"))
                            Dic.Add("@CustID", GetDBColumnValue(DR, "CustID"))
                            Dic.Add("@DrName", GetDBColumnValue(DR, "DrName"))
                            Dic.Add("@CustPhone", GetDBColumnValue(DR, "CustPhone"))
                            Dic.Add("@CustReminderSmsEnab", GetDBColumnValue(DR, "CustReminderSmsEnab"))
                            Dic.Add("@UserName", GetAppName)
                            Dic.Add("@OutApp", GetDBColumnValue(DR, "OutApp"))
                            Dic.Add("@OutAppString", GetDBColumnValue(DR, "OutAppString"))
                            Dic.Add("@CustIDXtra", GetDBColumnValue(DR, "CustIDXtra"))
                            Dic.Add("@CustGender", GetDBColumnValue(DR, "CustGender"))
                            Dic.Add("@CustPhone2", GetDBColumnValue(DR, "CustPhone2"))
                            Dic.Add("@Priority", GetDBColumnValue(DR, "Priority"))
                            Dic.Add("@StatuName", GetDBColumnValue(DR, "StatuName"))
                            Dic.Add("@LabelName", GetDBColumnValue(DR, "LabelName"))
                            Dic.Add("@WorkTimeType", GetDBColumnValue(DR, "WorkTimeType"))
                            Sql.SetData(NewApp, Dic, TimeOut:=Sql.DefaultTimeOut)
                            ' Flagging the original AutoMoveDone keeps it out of later selections,
                            ' so from then on only the copy moves.
                            Sql.SetData("Update Appointments set AutoMoveDone = 1 where UniqueID = " & UniqueID,, TimeOut:=Sql.DefaultTimeOut)
                        End If
                    Next
                End If
                '-------------------

                Dim InserQuery As String = <x>
INSERT INTO [EventViewer]
           ([Name],[Type],[DateTime],[DeviceName]
           ,[LoginUserName],[LoginUserID],[Comment])
VALUES
           (@Name,'Info',GETDATE(),@DeviceName
		   ,@LoginUserName,0,@Comment)
                               </x>.Value
                ' The marker is written only after both steps finish. If either step throws, no
                ' marker exists, and a later call inside the window runs the whole pass again.
                Dim DicEvent As New Dictionary(Of String, Object)
                DicEvent.Add("@Name", AppointmentsProcessEventViewer_Name)
                DicEvent.Add("@DeviceName", My.Computer.Name)
                DicEvent.Add("@LoginUserName", GetAppName)
                DicEvent.Add("@Comment", "معالجة المواعيد")
                Sql.SetData(InserQuery, DicEvent, TimeOut:=Sql.DefaultTimeOut)
            End If
        Catch ex As Exception
            ' Errors are logged with the full exception text and not rethrown, so the caller sees
            ' no failure.
            Elranor.Core.Method.CreatError("     ---- Error When AppointmentsChangingWizard Work -----" & ex.ToString)
        End Try
    End Sub
End Module
