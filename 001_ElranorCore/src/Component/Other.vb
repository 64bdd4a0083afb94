Namespace Component
    ''' <summary>
    ''' Per-tick steps of the service: scheduled SMS, the balance alarm and table archiving, and the
    ''' helpers the other steps share. Settings come from the SettingForAll dictionary.
    ''' </summary>
    Public NotInheritable Class Other
        Public Const ServiceName As String = "Elranor.Clinic.Service"

        ''' <summary>The setting converted to the default's type; the default when missing or not convertible.</summary>
        Friend Shared Function GetSetting(Of T)(Settings As Dictionary(Of String, Object), Key As String, DefaultValue As T) As T
            Dim Value As Object = Nothing
            If Settings Is Nothing OrElse Not Settings.TryGetValue(Key, Value) OrElse Value Is Nothing Then Return DefaultValue
            Try
                Return CTypeDynamic(Of T)(Value)
            Catch ex As Exception
                Return DefaultValue
            End Try
        End Function

        ''' <summary>The SMS gateway the settings name, built as the service builds its own.</summary>
        Friend Shared Function SmsFromSettings(S As Dictionary(Of String, Object)) As SMS.SMS
            Dim ApiType = SMS.SMS.OutApiTypeEnum.NULL
            Select Case GetSetting(S, "SmsOutAPIType", "")
                Case "EnjazSMS" : ApiType = SMS.SMS.OutApiTypeEnum.EnjazSMS
                Case "JawalB SMS" : ApiType = SMS.SMS.OutApiTypeEnum.JawalBSMS
                Case "4jawaly.net" : ApiType = SMS.SMS.OutApiTypeEnum.FourJawalyDotNet
                Case "4jawaly.com" : ApiType = SMS.SMS.OutApiTypeEnum.FourJawalyDotCom
            End Select
            Return New SMS.SMS(GetSetting(S, "SmsUserName", ""), GetSetting(S, "SmsUserPass", ""), GetSetting(S, "SmsSenderName", ""),
                               GetSetting(S, "SmsReturnedCodeExplain", ""), GetSetting(S, "SmsOutAPISentCode", ""), GetSetting(S, "SmsOutAPIEnab", False),
                               GetSetting(S, "SmsOutAPISend", ""), GetSetting(S, "SmsOutAPIBalance", ""), False, ApiType,
                               GetSetting(S, "SmsOutAPIDisableCode", ""), GetSetting(S, "SmsOutAPISSLKind", ""))
        End Function

        ''' <summary>A number in the local form (city code, allowed length) that the settings give.</summary>
        Friend Shared Function LocalNumber(S As Dictionary(Of String, Object), Number As String) As String
            Number = Number.Trim()
            Method.CheckLocalMobileNumber(Number, GetSetting(S, "SmsZipCode", ""), GetSetting(S, "KS_SetSmsNumbersRestrictionDialog_AllowedLocalNumberCount", ""), True)
            Return Number
        End Function

        ''' <summary>SetOwnerSms_Numbers (newlines or commas) as one comma separated list.</summary>
        Friend Shared Function OwnerNumbers(S As Dictionary(Of String, Object)) As String
            Dim Numbers = GetSetting(S, "SetOwnerSms_Numbers", "").Replace(vbCr, "").Replace(vbLf, ",").Split(","c)
            Return String.Join(",", Numbers.Where(Function(n) n.Trim() <> "").Select(Function(n) LocalNumber(S, n)))
        End Function

        ''' <summary>
        ''' Sends at most once per SmsType and Code: a logged row that was sent or disabled ends it;
        ''' a failed one is sent again and its row updated. GetText returning Nothing sends nothing.
        ''' Returns True when the message is sent or disabled.
        ''' </summary>
        Friend Shared Function SendLogged(Sms As SMS.SMS, Numbers As String, SmsType As String, Code As String, GetText As Func(Of String)) As Boolean
            Dim Par As New Dictionary(Of String, Object) From {{"@SmsType", SmsType}, {"@Code", Code}}
            Dim Dt = Sql.GetDataTable("select SmsID, SmsStatue, Disabled, SmsEvent from sms where SmsType = @SmsType and Code = @Code", Par)
            If Dt.Rows.Count > 0 AndAlso (IsTrue(Dt.Rows(0)("SmsStatue")) OrElse IsTrue(Dt.Rows(0)("Disabled"))) Then Return True
            Dim Text = GetText()
            If Text Is Nothing Then Return False
            Dim Res = Sms.SendSms(Numbers, Text, "")
            If Dt.Rows.Count > 0 Then
                RecordAnswer(Dt.Rows(0)("SmsID"), Dt.Rows(0)("SmsEvent"), Res)
            Else
                Par.Add("@SmsStatue", Res.Sent)
                Par.Add("@APIResponse", Res.APIResponse)
                Par.Add("@Disabled", Res.ShouldDisableSMS)
                Par.Add("@SmsEvent", Res.Result)
                Par.Add("@SmsToNum", Numbers)
                Par.Add("@SmsText", Text)
                Par.Add("@AccountSenderName", Sms.SenderName)
                Sql.SetData("
insert into sms ([SmsFrom],[SmsToName],[SmsToNum],[SmsText],[SmsType],[SmsEvent],[SmsDateTime],[Time],[SmsStatue],[Code],[AccountSenderName],[APIResponse],[Disabled])
values ('" & ServiceName & "',@SmsType,@SmsToNum,@SmsText,@SmsType,@SmsEvent,convert(date,getdate()),convert(Time,getdate()),@SmsStatue,@Code,@AccountSenderName,@APIResponse,@Disabled)", Par)
            End If
            Return Res.Sent OrElse Res.ShouldDisableSMS
        End Function

        ''' <summary>Records the gateway's answer on a logged sms row, after the row's earlier events.</summary>
        Private Shared Sub RecordAnswer(SmsID As Object, PreviousEvent As Object, Res As SMS.SMS.SmsInfo)
            Sql.SetData("UPDATE sms SET SmsStatue = @SmsStatue, SmsEvent = @SmsEvent, APIResponse = @APIResponse, Disabled = @Disabled WHERE SmsID = @SmsID",
                        New Dictionary(Of String, Object) From {{"@SmsID", SmsID}, {"@SmsStatue", Res.Sent}, {"@APIResponse", Res.APIResponse}, {"@Disabled", Res.ShouldDisableSMS},
                        {"@SmsEvent", If(IsDBNull(PreviousEvent), "", PreviousEvent & vbCrLf & vbCrLf) & Res.Result}})
        End Sub

        Friend Shared Function IsTrue(Value As Object) As Boolean
            Return Not IsDBNull(Value) AndAlso CBool(Value)
        End Function

        ''' <summary>Sends the scheduled rows (IsScheduled, not sent, not disabled) and records each answer.</summary>
        Public Shared Sub CheckscheduledSms(Settings As Dictionary(Of String, Object), Sms As SMS.SMS)
            If Sms Is Nothing Then Exit Sub
            Dim Dt = Sql.GetDataTable("select SmsID, SmsToNum, SmsText, SmsEvent, AccountSenderName from sms where IsScheduled = 1 and (SmsStatue = 0 or SmsStatue is null) and (Disabled = 0 or Disabled is null)")
            For Each Row As DataRow In Dt.Rows
                RecordAnswer(Row("SmsID"), Row("SmsEvent"), Sms.SendSms(Convert.ToString(Row("SmsToNum")), Convert.ToString(Row("SmsText")), Convert.ToString(Row("AccountSenderName"))))
            Next
        End Sub

        ''' <summary>SetBalanceAlarm_Enb, SetBalanceAlarm_Points: one SMS a day to the owner numbers while the balance is under the points.</summary>
        Public Shared Sub CheckBalanceAlaram(Settings As Dictionary(Of String, Object), Sms As SMS.SMS)
            If Sms Is Nothing OrElse Not GetSetting(Settings, "SetBalanceAlarm_Enb", False) Then Exit Sub
            Dim Numbers = OwnerNumbers(Settings)
            If Numbers = "" Then Exit Sub
            Dim Limit = GetSetting(Settings, "SetBalanceAlarm_Points", 100.0)
            SendLogged(Sms, Numbers, "Balance Alarm", "Balance Alarm " & Now.ToString("yyyy-MM-dd"),
                       Function()
                           Dim Points As Double
                           If Not Double.TryParse(Sms.GetSmsPoints(), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Points) OrElse Points >= Limit Then Return Nothing
                           Return "رصيد الرسائل منخفض: " & Points & " نقطة"
                       End Function)
        End Sub

        ''' <summary>SetArchivedTables_Enb, SetArchivedTables_Days: once a day, older sms and EventViewer rows move to their archive tables.</summary>
        Public Shared Sub CheckArchivedTables(Settings As Dictionary(Of String, Object))
            If Not GetSetting(Settings, "SetArchivedTables_Enb", False) Then Exit Sub
            Dim Par As New Dictionary(Of String, Object) From {{"@Name", "Archived_Tables_" & Now.ToString("yyyy_MM_dd")}}
            If CInt(Sql.GetObject("select count(*) from EventViewer where [Name] = @Name", Par)) > 0 Then Exit Sub
            Par.Add("@Before", Today.AddDays(-GetSetting(Settings, "SetArchivedTables_Days", 90)))
            Par.Add("@DeviceName", Environment.MachineName)
            Const SmsCols = "[SmsID],[SmsFrom],[SmsToName],[SmsToNum],[SmsText],[SmsType],[SmsEvent],[SmsDateTime],[Time],[SmsStatue],[SmsToID],[SmsAppID],[Code],[AccountSenderName],[APIResponse],[Disabled],[IsScheduled]"
            Const EventCols = "[Name],[Type],[DateTime],[DeviceName],[LoginUserName],[LoginUserID],[Comment]"
            Sql.SetData("
insert into sms_Archive (" & SmsCols & ") select " & SmsCols & " from sms where SmsDateTime < @Before;
delete from sms where SmsDateTime < @Before;
insert into EventViewer_Archive (" & EventCols & ") select " & EventCols & " from EventViewer where [DateTime] < @Before;
delete from EventViewer where [DateTime] < @Before;
insert into EventViewer (" & EventCols & ") values (@Name,'Info',getdate(),@DeviceName,'" & ServiceName & "',0,'Archived Tables');", Par)
        End Sub
    End Class
End Namespace
