''' <summary>
''' SetLicenseExpirySms_Enb, SetLicenseExpirySms_Days: one SMS a day to the owner numbers while the
''' licence expiry date that the main program keeps in [Values] (LicenseExpiryDate, yyyy-MM-dd) is
''' within the set days. It only reads that date.
''' </summary>
Public NotInheritable Class ExpiredDateCore
    Public Shared Sub SendLicenseExpiryDateSMS(Settings As Dictionary(Of String, Object))
        If Not Component.Other.GetSetting(Settings, "SetLicenseExpirySms_Enb", False) Then Exit Sub
        Dim Numbers = Component.Other.OwnerNumbers(Settings)
        Dim Expiry As Date
        If Numbers = "" OrElse Not Date.TryParse(Convert.ToString(Sql.GetObject("select top (1) Value from [Values] where Name = 'LicenseExpiryDate'")), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, Expiry) Then Exit Sub
        Dim DaysLeft = (Expiry.Date - Today).Days
        If DaysLeft < 0 OrElse DaysLeft > Component.Other.GetSetting(Settings, "SetLicenseExpirySms_Days", 7) Then Exit Sub
        Component.Other.SendLogged(Component.Other.SmsFromSettings(Settings), Numbers, "License Expiry", "License Expiry " & Now.ToString("yyyy-MM-dd"),
                                   Function() "ينتهي ترخيص البرنامج في " & Expiry.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture) & " (" & DaysLeft & " يوم)")
    End Sub
End Class
