Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.NetworkInformation
Imports System.Text.RegularExpressions
Imports System.Net.Http
Imports System.Web
Imports System.Xml
Imports System.Xml.Serialization
Imports Newtonsoft.Json
Imports System.Runtime.InteropServices
Imports System.Xml.Linq
Imports System.Collections.Generic
Imports System.Linq

Namespace SMS
''' <summary>
''' Sends text messages and reads the account balance over HTTP query-string APIs, using either the
''' built-in URL templates or caller-supplied ones chosen in the constructor. The constructor fills
''' the state that SendSms and GetSmsPoints read: credentials, the code-to-text table, the success
''' and disable code lists, and process-wide TLS settings. Both request methods first run
''' CheckSSLKind. They then either hand off to Jawaly4.Helper when OutApiType is value 4, or put
''' escaped values into the @-placeholders, fetch the URL and interpret the raw body. SendSms
''' reports through an SmsInfo whose Result keeps adding timestamped entries, and GetQuota estimates
''' how many message segments a text needs.
''' </summary>
Public Class SMS
    ''' <summary>
    ''' Old API for two jawaly free sites.
    ''' </summary>
    ''' <remarks></remarks>
    Public Const DefaultSmsSendApi As String = "https://www.enjazsms.com/api/sendsms.php?username=@username&password=@password&message=@message&numbers=@numbers&sender=@sender&unicode=E&return=XML"

    ''' <summary>
    ''' Old API for two jawaly free sites.
    ''' </summary>
    ''' <remarks></remarks>
    Public Const DefaultSmsBalance As String = "https://www.enjazsms.com/api/getbalance.php?username=@username&password=@password&return=string"

    Public UserName As String
    Public UserPass As String
    Public SenderName As String
    ''' <summary>
    ''' Stored by the constructor; nothing in this class reads it.
    ''' </summary>
    Public IsSequanceEnb As Boolean = False
    ''' <summary>
    ''' Numeric text of a SecurityProtocolType value; when it is not empty, CheckSSLKind applies it
    ''' before every request.
    ''' </summary>
    Public SSLKind As String = Nothing
    ''' <summary>
    ''' Maps a raw response body to its display text. Keys are Strings stored as Object, so lookups
    ''' rely on String value equality against the whole response body.
    ''' </summary>
    Private TranslatedCodes As New Dictionary(Of Object, String)

    Public Shared ReadOnly Property DefaultSmsCodes()
        Get


            ' Adding a plain string to an XElement stores it as text, and Value gives the same
            ' text back, so the property returns the code list unchanged as one LF-separated
            ' string in "code:text" form.
            Dim Codes As New XElement("x")
            Codes.Add("100:تم الإرسال بنجاح" & vbLf &
                        "101:اعدادات الرسائل غير صحيحة" & vbLf &
                        "102:اسم المستخدم غير صحيح" & vbLf &
                        "103:كلمة السر غير صحيحة" & vbLf &
                        "104:لا يوجد رصيد في الحساب" & vbLf &
                        "105:الرصيد لا يكفي" & vbLf &
                        "106:اسم المرسل غير متاح" & vbLf &
                        "107:اسم المرسل محجوب" & vbLf &
                        "108:لا يوجد أرقام صالحة للإرسال" & vbLf &
                        "109:لا يzمكن الارسال اكثر من 5 مقاطع" & vbLf &
                        "110:خطأ في الارسال الرجاء المحاولة مرة أخرى " & vbLf &
                        "111:الإرسال مغلق" & vbLf &
                        "112:الرسالة تحوي كلمات محظورة" & vbLf &
                        "113:الحساب غير مفعل" & vbLf &
                        "114:الحساب موقوف" & vbLf &
                        "115:الجوال غير مفعل" & vbLf &
                        "116:البريد الالتكتروني غير مفعل" & vbLf &
                        "1013:لم يتم وضع نص في الرسالة" & vbLf &
                        "1014:لم يتم وضع رقم المرسل إليه")
            Return Codes.Value          'ببساطة كبيرة
        End Get
    End Property

    ''' <summary>
    ''' Write-only parser that replaces TranslatedCodes. An empty value exits early and keeps the
    ''' previous table.
    ''' </summary>
    Public WriteOnly Property TranslatedCodesString() As String
        Set(value As String)

            If value = "" Then Exit Property

            TranslatedCodes = New Dictionary(Of Object, String)
            ' The split is on LF only, so input with CRLF line endings keeps a trailing CR in each
            ' value.
            Dim aTranslatedCodes() As String = value.Split(CChar(vbLf))

            For Each singLine In aTranslatedCodes
                If String.IsNullOrEmpty(singLine) Then Continue For
                If singLine = "" Then Continue For
                ' Lines whose text has no colon, or more than one, are skipped. For example
                ' "100:ok" is kept, while "100:a:b" is dropped.
                If singLine.Split(CChar(":")).Count <> 2 Then Continue For  ' Check if all correct format

                Dim aKey As String = singLine.Split(CChar(":"))(0).Replace(vbLf, "")
                Dim aValue As String = singLine.Split(CChar(":"))(1).Replace(vbLf, "")

                ' When a code appears more than once, the first line wins.
                If Not TranslatedCodes.ContainsKey(aKey) Then
                    TranslatedCodes.Add(aKey, aValue)
                End If
            Next

        End Set
    End Property

    Public OutSendSuccessfullyCode() As String
    Public OutDisabledSMSCode() As String
    Public OutApiEnab As Boolean = False
    Public OutApiURLSendSms, OutApiURLBalance As String
    Public OutApiType As OutApiTypeEnum = OutApiTypeEnum.NULL


    Public Enum OutApiTypeEnum
        NULL = 0
        EnjazSMS = 1
        JawalBSMS = 2

        FourJawalyDotNet = 3
        FourJawalyDotCom = 4
    End Enum


    ''' <summary>
    ''' The caller-supplied settings are read only when _OutApiEnab is True. Otherwise the built-in
    ''' code table is used, and "100" is the single success code.
    ''' </summary>
    Public Sub New(_UserName As String,
                   _UserPass As String,
                   _SenderName As String,
                   Optional _TranslatedCodesString As String = "",
                   Optional _SendSuccessfullyCode As String = "",
                   Optional _OutApiEnab As Boolean = False,
                   Optional _OutApiURLSendSms As String = "",
                   Optional _OutApiURLBalance As String = "",
                   Optional _IsSequanceEnb As Boolean = False,
                   Optional _OutApiType As OutApiTypeEnum = OutApiTypeEnum.NULL,
                   Optional _OutDisabledSMSCode As String = "", Optional _SSLKind As String = "")

        IsSequanceEnb = _IsSequanceEnb

        UserName = _UserName
        UserPass = _UserPass
        SenderName = _SenderName

        ' In this branch OutDisabledSMSCode and the custom URLs are set. In the default branch
        ' OutDisabledSMSCode stays Nothing, which makes SendSms set ShouldDisableSMS on every
        ' failure.
        If _OutApiEnab = True Then
            OutApiEnab = True

            TranslatedCodesString = _TranslatedCodesString

            If _SendSuccessfullyCode IsNot Nothing Then
                ' A comma list such as "100,101" becomes {"100","101"}. An empty string gives
                ' {""}.
                OutSendSuccessfullyCode = _SendSuccessfullyCode.Split(CChar(","))
            Else
                OutSendSuccessfullyCode = New String() {"Sent SMS Code Is Null"}
            End If

            ' An empty or Nothing list becomes an empty array, and SendSms treats an empty array
            ' the same as Nothing.
            If _OutDisabledSMSCode IsNot Nothing AndAlso
               _OutDisabledSMSCode <> "" Then
                OutDisabledSMSCode = _OutDisabledSMSCode.Split(CChar(","))
            Else
                OutDisabledSMSCode = New String() {} ' Set it as empty
            End If

            OutApiURLSendSms = _OutApiURLSendSms
            OutApiURLBalance = _OutApiURLBalance
            OutApiType = _OutApiType
            SSLKind = _SSLKind
        Else
            TranslatedCodesString = DefaultSmsCodes
            OutSendSuccessfullyCode = New String() {"100"}
        End If


        'Set the validation Function, Note : "Function called to validate server certificates" Its Source ( https://msdn.microsoft.com/en-us/library/system.net.servicepointmanager.servercertificatevalidationcallback%28v=vs.110%29.aspx )
        Try
            ' Process-wide callback: a server certificate is accepted only when the TLS handshake
            ' reported no policy errors.
            ServicePointManager.ServerCertificateValidationCallback = Function(ByVal sender As Object,
                                                                                   ByVal certificate As X509Certificate,
                                                                                   ByVal chain As X509Chain,
                                                                                   ByVal sslPolicyErrors As SslPolicyErrors) sslPolicyErrors = SslPolicyErrors.None

        Catch ex As Exception

        End Try
        ' Sets the protocols for the whole process. Any exception, for example from a flag the
        ' runtime does not support, is swallowed so that construction still completes.
        Try
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Ssl3 Or SecurityProtocolType.Tls Or SecurityProtocolType.Tls11 Or SecurityProtocolType.Tls12 Or SecurityProtocolType.Tls13
        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Returns the balance text, the raw response body, or "Error" when any step inside the Try
    ''' throws. CheckSSLKind runs before the Try, so its exceptions reach the caller.
    ''' </summary>
    Public Function GetSmsPoints() As String
        CheckSSLKind()

        Dim SmsPoints As String = ""

        Try
            If OutApiType = OutApiTypeEnum.FourJawalyDotCom Then
                Return Jawaly4.Helper.GetBalance(UserName, UserPass)
            Else

                Dim url As String = ""

                If Not OutApiEnab Then
                    ' Credentials are escaped before substitution, so the escaped values cannot
                    ' break the query string.
                    url = DefaultSmsBalance.Replace("@username", QueryValue(UserName)).Replace("@password", QueryValue(UserPass))
                Else
                    url = OutApiURLBalance.Replace("@username", QueryValue(UserName)).Replace("@password", QueryValue(UserPass))
                End If

                Dim request As HttpWebRequest = DirectCast(HttpWebRequest.Create(url), HttpWebRequest)
                Using response As HttpWebResponse = DirectCast(request.GetResponse(), HttpWebResponse)
                    Dim reader As StreamReader

                    reader = New StreamReader(response.GetResponseStream())

                    ' The XML branch needs OutApiType value 3 and a lowercase "return=xml" in the
                    ' URL, because Contains is case-sensitive. Every other case returns the body
                    ' as it is.
                    If url.Contains("return=xml") AndAlso OutApiType = OutApiTypeEnum.FourJawalyDotNet Then

                        Dim xmlDoc As XDocument
                        xmlDoc = System.Xml.Linq.XDocument.Parse(reader.ReadToEnd)
                        Dim Code As String = CType(xmlDoc.Element("SendSMS").Element("Code"), String)

                        ' When the code is 117, 118 or 119, the currentuserpoints element is
                        ' returned. Any other code is returned as "code - MessageIs text".
                        If {"117", "118", "119"}.Contains(Code) Then
                            SmsPoints = CType(xmlDoc.Element("SendSMS").Element("currentuserpoints"), String)
                        Else
                            SmsPoints = Code & " - " & xmlDoc.Element("SendSMS").Element("MessageIs").Value
                        End If
                    Else
                        SmsPoints = reader.ReadToEnd
                    End If

                    reader.Close()
                    response.Close()
                End Using

            End If

        Catch ex As Exception
            Return "Error"
        End Try

        Return SmsPoints
    End Function

    ''' <summary>
    ''' Send SMS
    ''' </summary>
    ''' <param name="Recever"></param> Receiver Mobile
    ''' <param name="MessagTxt"></param> SMS Body
    ''' <param name="aSenderName"></param> Send From Who - Sender Name
    Public Function SendSms(ByVal Recever As String, ByVal MessagTxt As String, Optional ByVal aSenderName As String = "") As SmsInfo
        ' Checks run in order (settings, local network, internet reachability) before any request
        ' is built. Each failed check writes Result and returns with Sent left False.
        CheckSSLKind()

        Dim Info As New SmsInfo
        Dim SendValue As Object

        Dim SenderNameSTR As String = ""
        ' A sender name given for this call overrides the configured one.
        If aSenderName <> "" Then
            SenderNameSTR = aSenderName
        Else
            SenderNameSTR = SenderName
        End If

        'if message setting doesn't configuration
        If Not (Not String.IsNullOrEmpty(UserName) AndAlso
                Not String.IsNullOrEmpty(UserPass)) OrElse
           String.IsNullOrEmpty(SenderNameSTR) Then

            Info.Result = "الرجاء ضبط إعدادات الرسائل النصية من نافذة الإعدادات"

            Return Info

        End If

        Info.SmsTxt = MessagTxt
        Info.ReceverNumber = Recever

        Dim isInternet As Boolean = NetworkInterface.GetIsNetworkAvailable

        If Not isInternet Then
            Info.Result = "الجهاز غير موصول بالشبكة"
            Return Info
        End If

        If Not Method.CheckForInternetConnection() Then
            Info.Result = "تعذر الاتصال بالانترنت "
            Return Info
        End If

        ' For OutApiType value 4 the helper fills Info and no URL template is used.
        If OutApiType = OutApiTypeEnum.FourJawalyDotCom Then
            Jawaly4.Helper.SendSms(Info, UserName, UserPass, SenderNameSTR)
            Return Info
        End If

        Dim SendApiURL As String = ""

        If OutApiEnab = False Then
            ' EscapeDataString turns "@" into "%40". Because of this, a value that contains a
            ' placeholder name such as "@sender" is not substituted again by a later Replace, in
            ' either order.
            SendApiURL = DefaultSmsSendApi.Replace("@username", QueryValue(UserName)).Replace("@password", QueryValue(UserPass)).Replace("@message", QueryValue(MessagTxt)).Replace("@numbers", QueryValue(Recever)).Replace("@sender", QueryValue(SenderNameSTR))
        Else
            SendApiURL = OutApiURLSendSms.Replace("@message", QueryValue(MessagTxt)).Replace("@numbers", QueryValue(Recever)).Replace("@username", QueryValue(UserName)).Replace("@password", QueryValue(UserPass)).Replace("@sender", QueryValue(SenderNameSTR))
        End If

        Dim request As HttpWebRequest = Nothing
        Dim response As HttpWebResponse = Nothing
        Dim reader As StreamReader

        Try

            ' 60000 * 4 gives a 240000 ms limit both for the whole request and for each read or
            ' write.
            request = DirectCast(HttpWebRequest.Create(SendApiURL), HttpWebRequest)

            '-- timeout = (4) minutes
            request.Timeout = 60000 * 4
            '-- read/write timeout = (4) minutes
            request.ReadWriteTimeout = 60000 * 4
            '-- keep connection alive
            request.KeepAlive = True

            response = DirectCast(request.GetResponse(), HttpWebResponse)

            reader = New StreamReader(response.GetResponseStream())

            SendValue = reader.ReadToEnd()
            reader.Close()

        Catch ex As Exception

            '-- log
            Info.Result = Info.Result & "تعذر الاتصال الاتصال بمزود الخدمة " & vbCrLf & ex.ToString
            ' Any failure to connect or read returns here with the exception text added to Result.
            ' The Finally block still closes the response.
            Return Info

        Finally
            If response IsNot Nothing Then
                '-- close response
                response.Close()
            End If
        End Try

        Dim outSMS As String = ""

        ' When the body is not in the table, TryGetValue leaves outSMS as Nothing. VB treats
        ' Nothing = "" as True, so the fallback text is used. The body must match a key exactly,
        ' so "100" followed by a newline does not match "100".
        TranslatedCodes.TryGetValue(SendValue, outSMS)

        If outSMS = "" Then outSMS = "كود خطأ غير معرف في الإعدادات "

        ' Success means the whole body equals one of the configured codes. With the defaults, a
        ' body of "100" sets Sent to True.
        If OutSendSuccessfullyCode.Contains(CStr(SendValue)) Then

            Info.Sent = True
            Info.Result = "تم الإرسال بنجاح"

            Return Info
        Else
            Info.Result = "Code : " & SendValue & vbCrLf & outSMS
            Info.Sent = False

            ' With a non-empty disable list, only the listed codes set ShouldDisableSMS. With no
            ' list, every failure code sets it.
            If OutDisabledSMSCode IsNot Nothing AndAlso
               OutDisabledSMSCode.Count > 0 Then
                Info.ShouldDisableSMS = OutDisabledSMSCode.Contains(CStr(SendValue))
            Else
                Info.ShouldDisableSMS = True
            End If
            Return Info
        End If
    End Function

    ''' <summary>
    ''' Null or empty input is returned unchanged instead of being escaped.
    ''' </summary>
    Private Shared Function QueryValue(value As String) As String
        If String.IsNullOrEmpty(value) Then Return value
        Return Uri.EscapeDataString(value)
    End Function

    ''' <summary>
    ''' Stops at the first character whose Asc value is above 127. An empty string returns False.
    ''' </summary>
    Private Function ContainsNonAsciiChars(s As String) As Boolean
        Dim foundNonAscii As Boolean = False
        Dim i As Integer = 0
        Do While i < s.Length AndAlso Not foundNonAscii
            If Asc(s.Chars(i)) > 127 Then
                foundNonAscii = True
            End If
            i += 1
        Loop
        Return foundNonAscii
    End Function

    ''' <summary>
    ''' Returns the segment count. It also sets SingleMessageLength, and sets RemainingCharsRet
    ''' unless the caller passed in 1. Example: 200 ASCII characters exceed 160, so Ceiling(200 /
    ''' 145) = 2 segments, 200 Mod 145 = 55, and 145 - 55 = 90 characters remain in a segment size
    ''' of 145.
    ''' </summary>
    Public Function GetQuota(ByVal s As String, ByRef RemainingCharsRet As Integer, ByRef SingleMessageLength As Integer) As Integer
        ' Determine single page and multi page message length 
        Dim maxLenghSingle As Integer = 160
        Dim maxLenghMulti As Integer = 145

        ' Any non-ASCII or Arabic character switches to the smaller limits. For example, a
        ' 70-character Arabic text is 1 segment with 0 characters remaining.
        If ContainsNonAsciiChars(s) OrElse IsContainArabic(s) Then
            maxLenghSingle = 70
            maxLenghMulti = 64
        End If

        ' Fix for https://www.smscountry.com/misusing-the-vbcrlf-text-causes-additional-use-of-sms-credits/
        FixNewLineIfNeeded(s)

        Dim nbMessages As Integer
        Dim remainingChars As Integer

        If s.Length = 0 Then
            nbMessages = 0
            remainingChars = maxLenghSingle
            SingleMessageLength = maxLenghSingle
        ElseIf s.Length <= maxLenghSingle Then
            nbMessages = 1
            remainingChars = maxLenghSingle - s.Length
            SingleMessageLength = maxLenghSingle
        Else
            nbMessages = CInt(Math.Ceiling(s.Length / maxLenghMulti))
            ' An exact multiple, such as 290 characters, leaves a remainder of 0, so
            ' remainingChars stays 0 instead of becoming 145.
            remainingChars = s.Length Mod maxLenghMulti
            If remainingChars > 0 Then
                remainingChars = maxLenghMulti - remainingChars
            End If
            SingleMessageLength = maxLenghMulti
        End If

        If RemainingCharsRet <> 1 Then
            RemainingCharsRet = remainingChars
        End If

        Return nbMessages
    End Function

    Private Sub FixNewLineIfNeeded(ByRef s As String)
        ' Normalisation applies to the built-in API, or to a custom setup whose balance URL points
        ' at the built-in provider's host. Every CR, LF or CRLF first becomes LF and then CRLF.
        If Not OutApiEnab OrElse OutApiURLBalance.Contains("www.enjazsms.com") Then
            s = s.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Replace(vbLf, vbCrLf)
        End If
    End Sub

    Public Function IsContainArabic(ByVal Text As String)
        ' Covers the Arabic, Arabic Supplement and Arabic presentation-form blocks, and builds a
        ' new Regex on each call.
        Dim ArabicRegular As Regex = New Regex("[\u0600-\u06ff]|[\u0750-\u077f]|[\ufb50-\ufc3f]|[\ufe70-\ufefc]")
        Return ArabicRegular.IsMatch(Text)
    End Function

    Public Sub CheckSSLKind()
        'Check if SSL Set.
        If String.IsNullOrEmpty(SSLKind) Then Exit Sub

        ' Converting a String to this enum goes through its integer value, so SSLKind must be
        ' numeric text such as "3072". The setting is global to the process and is applied again
        ' on every call.
        ServicePointManager.SecurityProtocol = CType(SSLKind, SecurityProtocolType)
    End Sub

    ''' <summary>
    ''' Result for one send attempt. Sent stays False unless the response matched a success code.
    ''' </summary>
    Public Structure SmsInfo
        Public Sent As Boolean
        Public SmsTxt As String
        Public APIResponse As String
        Public ReceverNumber As String

        Private _Result As String
        Public Property Result As String
            Set(value As String)
                Dim Now As String = Date.Now.ToString("yyyy/MM/dd HH:mm:ss")
                ' The setter appends instead of replacing, so each assignment adds a timestamped
                ' entry under the earlier text.
                _Result &= Now & vbCrLf & value
            End Set
            Get
                Return _Result
            End Get
        End Property

        Public ShouldDisableSMS As Boolean
    End Structure

End Class
End Namespace
