' Host of the service manager window for the service Elranor.Clinic.Service; its exe is built beside the service's exe.
Module Program
    Const Service As String = "Elranor.Clinic.Service"
    Sub Main()
        Application.EnableVisualStyles()
        Dim Frm As New Main
        ' Mono's ServiceController can't list services, so there the name is set after Main's Load, whose status check needs that list.
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then Frm.ServiceName = Service Else AddHandler Frm.Load, Sub() Frm.ServiceName = Service
        AddHandler Frm.FrmSettingShow, Sub()
                                           Using Dlg As New SqlCSDialog(Frm.ServiceName)
                                               Dlg.ShowDialog(Frm)
                                           End Using
                                       End Sub
        AddHandler Frm.FrmAbout, Sub() MsgBox(Application.ProductName & " " & My.Application.Info.Version.ToString & vbNewLine & "Service: " & Frm.ServiceName, MsgBoxStyle.Information, "About")
        Application.Run(Frm)
    End Sub
End Module
