' Loads the clinic service's configuration in two stages: connection details from the local
' setting store, then shared settings kept as one serialized row in the database.
' RefreshAppSettings builds and saves the connection string and installs a global SqlHelper before
' it queries the [Values] table, so the database must be reachable by then. Parsed values land in
' public module fields that other code reads afterwards, and the SMS object is rebuilt from them.
' Small helpers give server time and null-safe column reads.
Imports Elranor.Core
Imports Elranor.Core.Method
Imports Elranor.Core.Sql
Imports JS.Core
Imports System.Windows.Forms
Imports Elranor.Core.LocalSetting
Imports JS.Core.Sql
Imports System.Data.SqlClient
Imports Elranor.Core.SMS

Module Methodes
    Public ElranorAppLS As New Dictionary(Of String, Object)
    Public ServiceS As LocalSetting
    Public SMSFunction As SMS
    Public LocalNumberRang As String
    Public LocalCityCode As String
    ''' <summary>
    ''' Returns early without touching SMSFunction when the SettingForAll row is absent or null, so
    ''' SMSFunction can still be Nothing after a first call. When the parsed dictionary is empty,
    ''' ElranorAppLS is replaced but SMSFunction is not.
    ''' </summary>
    Public Sub RefreshAppSettings()
        ServiceS = New LocalSetting("Elranor.Clinic.Service", "", False)
        ServiceS.LoadLocalSetting()

        Dim SQlAuthontication As Boolean = False
        Dim AthachedDB As Boolean = False
        Dim ServerName As String = ""
        Dim UserName As String = ""
        Dim PassWord As String = ""
        Dim DBName As String = ""
        Dim DBPath As String = ""

        ServerName = ServiceS.AppLSettingsGet("ServerName", ServerName)
        DBName = ServiceS.AppLSettingsGet("DBName", DBName)
        DBPath = ServiceS.AppLSettingsGet("DBPath", DBPath)
        SQlAuthontication = ServiceS.AppLSettingsGet("SQlAuthontication", SQlAuthontication)
        AthachedDB = ServiceS.AppLSettingsGet("AthachedDB", AthachedDB)
        UserName = ServiceS.AppLSettingsGet("UserName", UserName)
        PassWord = ServiceS.AppLSettingsGet("PassWord", PassWord)

        RefreshCS(SQlAuthontication, AthachedDB, ServerName, DBName, DBPath, UserName, PassWord)

        My.Settings("ClinicStoreCS") = CS
        My.Settings.Save()

        ' Built from the Sql module's values rather than the local variables above, so it depends
        ' on those module values being current after RefreshCS.
        Dim CSInfo As New ConnectionStringInfo(IsSqlAuth, Elranor.Core.Sql.Sql.ServerName, Elranor.Core.Sql.Sql.DBName, Elranor.Core.Sql.Sql.UserName, UserPass)
        JS.Core.[Global].Storage = New SqlHelper(CSInfo)

        ' Object
        Dim oElranorAppLS = GetObject("SELECT TOP (1) Value  FROM [Values] WHERE (Name = 'SettingForAll')")

        ' if the value dose not exists 
        If IsDBNull(oElranorAppLS) OrElse oElranorAppLS Is Nothing Then Exit Sub

        ' Convert to dictionary
        ElranorAppLS = CStr(oElranorAppLS).FromStringToDict(True)

        ' If the dictionary is empty, exit
        If ElranorAppLS.Count <= 0 Then Exit Sub

        ' Fill Vars
        Dim SmsUserName As String = ""
        Dim SmsUserPass As String = ""
        Dim SmsSenderName As String = ""
        Dim SmsReturnedCodeExplain As String = ""
        Dim SmsOutAPISentCode As String = ""
        Dim SmsOutAPIEnab As Boolean = False
        Dim SmsOutAPISend As String = ""
        Dim SmsOutAPIBalance As String = ""
        Dim SmsOutAPIType As String = ""
        Dim OutApiType As SMS.OutApiTypeEnum
        Dim DisableCode As String = ""
        Dim SmsOutAPISSLKind As String = ""
        ' Get Vars from dictionary
        ' SMS Settings
        ElranorAppLS.TryGetValue("SmsUserName", SmsUserName)
        ' For each of these calls, a key missing from the dictionary makes TryGetValue write
        ' Nothing back through the ByRef argument. Strings then end as Nothing rather than empty,
        ' and the Boolean ends False.
        ElranorAppLS.TryGetValue("SmsUserPass", SmsUserPass)
        ElranorAppLS.TryGetValue("SmsSenderName", SmsSenderName)
        ElranorAppLS.TryGetValue("SmsReturnedCodeExplain", SmsReturnedCodeExplain)
        ElranorAppLS.TryGetValue("SmsOutAPISentCode", SmsOutAPISentCode)
        ElranorAppLS.TryGetValue("SmsOutAPIEnab", SmsOutAPIEnab)
        ElranorAppLS.TryGetValue("SmsOutAPIBalance", SmsOutAPIBalance)
        ElranorAppLS.TryGetValue("SmsOutAPISend", SmsOutAPISend)
        ElranorAppLS.TryGetValue("SmsOutAPIType", SmsOutAPIType)
        ElranorAppLS.TryGetValue("SmsOutAPIDisableCode", DisableCode)
        ElranorAppLS.TryGetValue("SmsOutAPISSLKind", SmsOutAPISSLKind)
        ' These two write straight into public module fields, so a missing key clears any value
        ' left from an earlier refresh.
        ElranorAppLS.TryGetValue("KS_SetSmsNumbersRestrictionDialog_AllowedLocalNumberCount", LocalNumberRang)
        ElranorAppLS.TryGetValue("SmsZipCode", LocalCityCode)
        ' check out api type
        Select Case SmsOutAPIType
            ' An unmatched or missing type name leaves OutApiType at the enum's zero default
            ' instead of failing.
            Case "EnjazSMS" : OutApiType = SMS.OutApiTypeEnum.EnjazSMS
            Case "JawalB SMS" : OutApiType = SMS.OutApiTypeEnum.JawalBSMS
            Case "4jawaly.net" : OutApiType = SMS.OutApiTypeEnum.FourJawalyDotNet
            Case "4jawaly.com" : OutApiType = SMS.OutApiTypeEnum.FourJawalyDotCom
        End Select
        ' SMS
        SMSFunction = New SMS(SmsUserName, SmsUserPass,
                                SmsSenderName, SmsReturnedCodeExplain,
                                SmsOutAPISentCode, SmsOutAPIEnab,
                                SmsOutAPISend, SmsOutAPIBalance,
                                False, OutApiType, DisableCode,
                                SmsOutAPISSLKind)
    End Sub
    ''' <summary>
    ''' Prefers the database server's clock; any exception, such as no connection, falls back to the
    ''' local machine time.
    ''' </summary>
    Public Function DateTimeNow() As Date
        Try
            Return GetObject("select getdate()")
        Catch ex As Exception
            Return Now
        End Try
    End Function
    ''' <summary>
    ''' Maps DBNull to Nothing so callers can test with Is Nothing; an unknown FieldName still
    ''' throws from the DataRow indexer.
    ''' </summary>
    Public Function GetDBColumnValue(DR As DataRow, FieldName As String) As Object
        If IsDBNull(DR(FieldName)) Then
            Return Nothing
        Else
            Return DR(FieldName)
        End If
    End Function
    ''' <summary>
    ''' Same string as the LocalSetting name used in RefreshAppSettings.
    ''' </summary>
    Public Function GetAppName() As String
        Return "Elranor.Clinic.Service"
    End Function
End Module
