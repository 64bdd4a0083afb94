' What SqlCSDialog and SqlDataBaseAttachDialog decide from their fields; WinForms on Mono needs a display (xvfb-run).
Public Class FormTests
    ''' <summary>
    ''' Searches the whole control tree by name. Indexing an empty result throws
    ''' IndexOutOfRangeException, so a renamed control fails the test right here.
    ''' </summary>
    Private Shared Function C(Of T As Control)(F As Form, Name As String) As T
        Return DirectCast(F.Controls.Find(Name, True)(0), T)
    End Function

    ''' <summary>
    ''' Sets the server, login mode, user and password fields that both dialogs share.
    ''' </summary>
    Private Shared Sub Fill(F As Form, Server As String, SqlLogin As Boolean, User As String, Pass As String)
        C(Of ComboBox)(F, "CBServerName").Text = Server
        C(Of CheckBox)(F, "CBSqlLoginMode").Checked = SqlLogin
        C(Of TextBox)(F, "TxtSqlUserName").Text = User
        C(Of TextBox)(F, "TxtSqlPassWord").Text = Pass
    End Sub

    <Fact>
    Public Sub CSDialogSqlLoginAndServerDatabase()
        ' A new app name per dialog keeps each test's saved settings file apart.
        Using Dlg As New SqlCSDialog("FormTests." & Guid.NewGuid.ToString("N"))
            Fill(Dlg, "127.0.0.1", True, "elranor", "Elranor.2026")
            C(Of RadioButton)(Dlg, "RBServerDB").Checked = True
            C(Of ComboBox)(Dlg, "CBDataBaseName").Text = "Clinic"
            ' The path must be ignored, because the server database option is checked.
            C(Of TextBox)(Dlg, "TxtDBPath").Text = "/data/unused.mdf"
            Dim B As New SqlConnectionStringBuilder(Dlg.GetCS())
            Assert.Equal({"127.0.0.1", "elranor", "Elranor.2026", "Clinic", ""}, {B.DataSource, B.UserID, B.Password, B.InitialCatalog, B.AttachDBFilename})
            Assert.False(B.IntegratedSecurity)
            Assert.True(B.MultipleActiveResultSets)
        End Using
    End Sub

    <Fact>
    Public Sub CSDialogWindowsLoginAndAttachedFile()
        Using Dlg As New SqlCSDialog("FormTests." & Guid.NewGuid.ToString("N"))
            ' Windows login is chosen, so the user and password given here must not reach the
            ' string.
            Fill(Dlg, "srv\SQLEXPRESS", False, "unused", "unused")
            C(Of RadioButton)(Dlg, "RBAttachedDB").Checked = True
            C(Of ComboBox)(Dlg, "CBDataBaseName").Text = "Unused"
            C(Of TextBox)(Dlg, "TxtDBPath").Text = "/data/Clinic.mdf"
            Dim B As New SqlConnectionStringBuilder(Dlg.GetCS())
            Assert.Equal({"srv\SQLEXPRESS", "", "", "", "/data/Clinic.mdf"}, {B.DataSource, B.UserID, B.Password, B.InitialCatalog, B.AttachDBFilename})
            Assert.True(B.IntegratedSecurity)
        End Using
    End Sub

    <Fact>
    Public Sub CSDialogSaveIsReadBackByLocalSettingAndTheNextDialog()
        Dim App = "FormTests." & Guid.NewGuid.ToString("N")
        Dim Saved As String
        Using Dlg As New SqlCSDialog(App)
            ' Show raises Load before the fields are set, so Load cannot overwrite them.
            Dlg.Show()
            Fill(Dlg, "127.0.0.1", True, "elranor", "Elranor.2026")
            C(Of ComboBox)(Dlg, "CBDataBaseName").Text = "Clinic"
            Saved = Dlg.GetCS()
            ' Button8 saves the settings and closes the dialog with DialogResult.OK.
            C(Of Button)(Dlg, "Button8").PerformClick()
            Assert.Equal(DialogResult.OK, Dlg.DialogResult)
        End Using
        Dim LS As New LocalSetting(App)
        Try
            LS.LoadLocalSetting()
            Assert.Equal("127.0.0.1", LS.AppLSettingsGet("ServerName", ""))
            Assert.Equal(True, LS.AppLSettingsGet("SQlAuthontication", False))
            Assert.Equal("Elranor.2026", LS.AppLSettingsGet("PassWord", ""))
            ' ExixstDB comes back True even though no radio button was set in this test.
            Assert.Equal(True, LS.AppLSettingsGet("ExixstDB", False))
            Assert.Equal("Clinic", LS.AppLSettingsGet("DBName", ""))
            Using Again As New SqlCSDialog(App)
                Again.Show()
                ' A new dialog under the same app name loads the saved file on Show and builds the
                ' same string.
                Assert.Equal(Saved, Again.GetCS())
            End Using
        Finally
            ' The settings file is deleted in Finally, so a failed assertion still leaves nothing
            ' behind.
            IO.File.Delete(LS.FilePath)
        End Try
    End Sub

    <Fact>
    Public Sub AttachDialogSqlLoginWithAndWithoutDatabase()
        Using Dlg As New SqlDataBaseAttachDialog
            Fill(Dlg, "127.0.0.1", True, "elranor", "Elranor.2026")
            Dlg.CBDataBaseName.Text = "Clinic"
            Assert.Equal("Server=127.0.0.1;User Id=elranor;Password=Elranor.2026;Database=Clinic;MultipleActiveResultSets=true", Dlg.GetCS())
            ' GetCS(True) leaves out Database, for connecting before the database exists.
            Assert.Equal("Server=127.0.0.1;User Id=elranor;Password=Elranor.2026;MultipleActiveResultSets=true", Dlg.GetCS(True))
        End Using
    End Sub

    <Fact>
    Public Sub AttachDialogTestsTheServerBeforeTheDatabaseIsThere()
        Dim Said As String = Nothing
        Using Dlg As New SqlDataBaseAttachDialog
            Fill(Dlg, "127.0.0.1", True, "elranor", "Elranor.2026")
            ' A random name guarantees the database is not on the server.
            Dlg.CBDataBaseName.Text = "NotAttached" & Guid.NewGuid.ToString("N")
            Dlg.TxtDBPath.Text = "/data/Clinic.mdf"
            Dlg.Show()
            ' PerformClick blocks while Button7's modal message box is open. The WinForms timer
            ' still ticks in that modal loop, reads the box's text and closes it, which lets the
            ' click return.
            Dim Answer As New Timer With {.Interval = 500}
            AddHandler Answer.Tick, Sub()
                                        For Each F In Application.OpenForms.Cast(Of Form).Where(Function(x) x IsNot Dlg).ToList()
                                            ' Mono's message box keeps its text in this field.
                                            Said = CStr(F.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(F))
                                            F.Close()
                                        Next
                                    End Sub
            Answer.Start()
            C(Of Button)(Dlg, "Button7").PerformClick()
            Answer.Stop()
        End Using
        ' The expected text is exactly what the dialog shows after a successful server test.
        Assert.Equal("Connectin has been successfully", Said)
    End Sub

    <Fact>
    Public Sub AttachDialogWindowsLogin()
        Using Dlg As New SqlDataBaseAttachDialog
            Fill(Dlg, ".\SQLEXPRESS", False, "unused", "unused")
            Dlg.CBDataBaseName.Text = "Shop"
            ' The string uses Integrated Security instead of a user and password, and still names
            ' the database.
            Assert.Equal("Server=.\SQLEXPRESS;Integrated Security=True;Database=Shop;MultipleActiveResultSets=true", Dlg.GetCS())
        End Using
    End Sub
End Class
