''' <summary>Runs against the internet stand-in (http_proxy=http://127.0.0.1:8080).</summary>
Public Class SmsTests
    ''' <summary>
    ''' The @ names are placeholders that the gateway fills with the account, the message, the
    ''' numbers and the sender.
    ''' </summary>
    Private Const CustomSend = "http://sms.clinic.test/api/mysendsms.php?username=@username&password=@password&message=@message&numbers=@numbers&sender=@sender"
    Private Const CustomBalance = "http://sms.clinic.test/api/getbalance.php?username=@username&password=@password&return=xml"

    Private Shared Function Custom(User As String, Pass As String, Type As SMS.SMS.OutApiTypeEnum) As SMS.SMS
        ' Replies are read against the table of codes 100 and 104. 104 is also passed last, and
        ' the refused send below shows that code as ShouldDisableSMS.
        Return New SMS.SMS(User, Pass, "CLINIC", "100:Sent" & vbLf & "104:No balance", "100", True, CustomSend, CustomBalance, False, Type, "104")
    End Function

    <Fact>
    Public Sub DefaultGatewaySendsAndTakesThePoints()
        Dim Gateway As New SMS.SMS("clinic", "clinic123", "CLINIC")
        Dim Before = CInt(Gateway.GetSmsPoints())
        ' Two comma-separated numbers cost two points, which is why the balance falls by 2.
        Dim Info = Gateway.SendSms("966500000001,966500000002", "Your appointment is tomorrow")
        Assert.True(Info.Sent, Info.Result)
        Assert.Equal(Before - 2, CInt(Gateway.GetSmsPoints()))
    End Sub

    <Fact>
    Public Sub DefaultGatewayKeepsTheAccountOffThePlainWire()
        ' A proxy that only records what reaches it: a plain-HTTP request would carry the password in its first line.
        Dim Listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Listener.Start()
        ' Only the first read from the first connection is kept, which is enough to see the
        ' request line.
        Dim Seen = Threading.Tasks.Task.Run(Function()
                                                 Using Client = Listener.AcceptTcpClient()
                                                     Dim Buffer(4095) As Byte
                                                     Return Text.Encoding.ASCII.GetString(Buffer, 0, Client.GetStream().Read(Buffer, 0, Buffer.Length))
                                                 End Using
                                             End Function)
        Dim Saved = Net.WebRequest.DefaultWebProxy
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:" & CType(Listener.LocalEndpoint, Net.IPEndPoint).Port)
        Try
            ' There is no Catch here, so GetSmsPoints has to return rather than throw when the
            ' proxy closes without answering.
            Call New SMS.SMS("clinic", "clinic123", "CLINIC").GetSmsPoints()
        Finally
            ' The default proxy is process-wide, so it is put back before any other test sends.
            Net.WebRequest.DefaultWebProxy = Saved
            Listener.Stop()
        End Try
        ' A CONNECT request to port 443 means the call was tunnelled over TLS. The proxy then sees
        ' only the host, never the password.
        Assert.StartsWith("CONNECT www.enjazsms.com:443 ", Seen.Result)
        Assert.DoesNotContain("clinic123", Seen.Result)
    End Sub

    <Fact>
    Public Sub CustomApiSendsAndItsDisableCodeDisablesSms()
        Dim Sent = Custom("clinic", "clinic123", SMS.SMS.OutApiTypeEnum.FourJawalyDotNet).SendSms("966500000003", "مرحبا")
        Assert.True(Sent.Sent, Sent.Result)
        ' The balance of the custom API comes back as digits only.
        Assert.Matches("^\d+$", Custom("clinic", "clinic123", SMS.SMS.OutApiTypeEnum.FourJawalyDotNet).GetSmsPoints())
        ' An account with no balance gets code 104. That code marks sms as to be disabled, and
        ' Result carries both the code and its text from the reply table.
        Dim Refused = Custom("empty", "empty123", SMS.SMS.OutApiTypeEnum.EnjazSMS).SendSms("966500000004", "hello")
        Assert.False(Refused.Sent)
        Assert.True(Refused.ShouldDisableSMS)
        Assert.Contains("Code : 104", Refused.Result)
        Assert.Contains("No balance", Refused.Result)
    End Sub

    <Fact>
    Public Sub FourJawalySendsThroughTheJsonApi()
        ' Empty strings leave the custom URLs and reply table unset. The enum alone picks the JSON
        ' API.
        Dim Gateway As New SMS.SMS("clinic", "clinic123", "CLINIC", "", "", True, "", "", False, SMS.SMS.OutApiTypeEnum.FourJawalyDotCom)
        Dim Before = CInt(Gateway.GetSmsPoints())
        Dim Info = Gateway.SendSms("966500000005", "Your appointment is tomorrow")
        Assert.True(Info.Sent, Info.Result)
        ' APIResponse keeps the raw JSON reply, which holds the job_id of the send.
        Assert.Contains("job_id", Info.APIResponse)
        Assert.Equal(Before - 1, CInt(Gateway.GetSmsPoints()))
        Dim Wrong As New SMS.SMS("clinic", "bad", "CLINIC", "", "", True, "", "", False, SMS.SMS.OutApiTypeEnum.FourJawalyDotCom)
        Assert.False(Wrong.SendSms("966500000005", "x").Sent)
        ' With a wrong password nothing is sent, and the balance call returns the HTTP status 401
        ' instead of a number.
        Assert.StartsWith("401", Wrong.GetSmsPoints())
    End Sub

    <Fact>
    Public Sub EmptySettingsOrAWrongPasswordSendNothing()
        ' With empty settings the send fails with the Arabic request to set up the sms settings.
        Dim Unset = New SMS.SMS("", "", "").SendSms("966500000006", "hello")
        Assert.False(Unset.Sent)
        Assert.Contains("الرجاء ضبط إعدادات الرسائل النصية", Unset.Result)
        Dim Wrong As New SMS.SMS("clinic", "wrong", "CLINIC")
        Dim Info = Wrong.SendSms("966500000006", "hello")
        Assert.False(Info.Sent)
        Assert.Contains("Code : 103", Info.Result)
        ' A wrong password gives code 103 both in Result and as the balance reply.
        Assert.Equal("103", Wrong.GetSmsPoints())
    End Sub
End Class
