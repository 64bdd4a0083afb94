Imports System.Configuration
Imports System.IO
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace SMS.Jawaly4
''' <summary>
''' Client of the 4jawaly JSON SMS API. The base address comes from the app setting Jawaly4Url.
''' </summary>
Public Class Helper
    Public Const DefaultBaseUrl As String = "https://api-sms.4jawaly.com/api/v1/"

    Public Shared ReadOnly Property BaseUrl As String
        Get
            Dim Url = ConfigurationManager.AppSettings("Jawaly4Url")
            Return If(String.IsNullOrEmpty(Url), DefaultBaseUrl, Url)
        End Get
    End Property

    ''' <summary>
    ''' Returns the total balance, or the code and message of a refused request.
    ''' </summary>
    Public Shared Function GetBalance(UserName As String, UserPass As String) As String
        Dim Body = Call_Api("GET", "account/area/me/packages?is_active=1&order_by=id&order_by_type=desc&page=1&page_size=10&return_collection=1", UserName, UserPass, Nothing)
        Dim Result = JsonConvert.DeserializeObject(Of Balance)(Body)
        If Result.code = 200 Then Return Result.total_balance.ToString
        Return Result.code & " - " & Result.message
    End Function

    ''' <summary>
    ''' Sends Info.SmsTxt to the comma separated Info.ReceverNumber and fills Info with the answer.
    ''' </summary>
    Public Shared Sub SendSms(ByRef Info As SMS.SmsInfo, UserName As String, UserPass As String, SenderName As String)
        Dim Message = New With {.text = Info.SmsTxt, .numbers = Info.ReceverNumber.Split(","c), .sender = SenderName}
        Dim Body As String
        Try
            Body = Call_Api("POST", "account/area/sms/send", UserName, UserPass, JsonConvert.SerializeObject(New With {.messages = {Message}}))
        Catch ex As WebException
            Info.Result = "تعذر الاتصال الاتصال بمزود الخدمة " & vbCrLf & ex.Message
            Return
        End Try
        Info.APIResponse = Body
        Dim Answer = JObject.Parse(Body)
        If CInt(Answer("code")) = 200 Then
            Info.Sent = True
            Info.Result = "تم الإرسال بنجاح"
        Else
            Info.Sent = False
            Info.Result = "Code : " & CStr(Answer("code")) & vbCrLf & CStr(Answer("message"))
        End If
    End Sub

    ''' <summary>
    ''' A refused request answers with an error status and a JSON body, which is returned like a
    ''' success body; only a failure without an answer throws.
    ''' </summary>
    Private Shared Function Call_Api(Method As String, Path As String, UserName As String, UserPass As String, Json As String) As String
        Dim Request = DirectCast(WebRequest.Create(BaseUrl & Path), HttpWebRequest)
        Request.Method = Method
        Request.Accept = "application/json"
        Request.Headers(HttpRequestHeader.Authorization) = "Basic " & Convert.ToBase64String(Encoding.UTF8.GetBytes(UserName & ":" & UserPass))
        If Json IsNot Nothing Then
            Request.ContentType = "application/json"
            Dim Bytes = Encoding.UTF8.GetBytes(Json)
            Using Stream = Request.GetRequestStream()
                Stream.Write(Bytes, 0, Bytes.Length)
            End Using
        End If
        Dim Response As WebResponse
        Try
            Response = Request.GetResponse()
        Catch ex As WebException When ex.Response IsNot Nothing
            Response = ex.Response
        End Try
        Using Reader As New StreamReader(Response.GetResponseStream())
            Return Reader.ReadToEnd()
        End Using
    End Function
End Class
End Namespace
