' Example for Elranor.Core: attach the clinic database with SqlDataBaseAttachDialog, then list its tables with Sql.GetTablesInfo.
Module Program
    ' Args (optional): server login password database script-path [--attach]; --attach clicks Attach and answers its message.
    Sub Main(Args As String())
        Application.EnableVisualStyles()
        Dim Dlg As New SqlDataBaseAttachDialog
        ' The fields are filled only when at least five arguments are given, and SQL login mode is
        ' then switched on. With fewer arguments the dialog opens with its own defaults.
        If Args.Length >= 5 Then
            Dlg.CBServerName.Text = Args(0)
            Dlg.CBSqlLoginMode.Checked = True
            Dlg.TxtSqlUserName.Text = Args(1)
            Dlg.TxtSqlPassWord.Text = Args(2)
            Dlg.CBDataBaseName.Text = Args(3)
            Dlg.TxtDBPath.Text = Args(4)
        End If
        If Args.Contains("--attach") Then
            ' The timer closes every open form other than the dialog, which answers the message
            ' the Attach click shows. Because that message is modal, PerformClick does not return
            ' until the timer has closed it.
            Dim Answer As New Timer With {.Interval = 3000}
            AddHandler Answer.Tick, Sub()
                                        For Each F In Application.OpenForms.Cast(Of Form).Where(Function(x) x IsNot Dlg).ToList()
                                            F.Close()
                                        Next
                                    End Sub
            AddHandler Dlg.Shown, Sub()
                                      Answer.Start()
                                      CType(Dlg.Controls.Find("Button8", True)(0), Button).PerformClick()
                                      Answer.Stop()
                                      Dlg.Close()
                                  End Sub
        End If
        Dlg.ShowDialog()
        ' The fields are read after the dialog has closed, so the check below uses whatever the
        ' user or the arguments left in them.
        Dim Server = Dlg.CBServerName.Text, Db = Dlg.CBDataBaseName.Text, IsSqlLogin = Dlg.CBSqlLoginMode.Checked
        Dim Exists = False
        ' A SqlException is printed and Exists stays False, so the program then ends without
        ' listing tables.
        Try
            Exists = ISDataBaseExist(IsSqlLogin, Server, Db, Dlg.TxtSqlUserName.Text, Dlg.TxtSqlPassWord.Text)
        Catch ex As Data.SqlClient.SqlException
            Console.WriteLine("Server " & Server & ": " & ex.Message)
        End Try
        Console.WriteLine("Database " & Db & " on " & Server & " exists: " & Exists)
        If Not Exists Then Return
        ' The connection is set from the same dialog values before GetTablesInfo is called.
        RefreshCS(IsSqlLogin, False, Server, Db, "", Dlg.TxtSqlUserName.Text, Dlg.TxtSqlPassWord.Text)
        For Each T In GetTablesInfo()
            Console.WriteLine("{0,-32}{1,8} rows{2,8} KB", T.TableName, T.RowsCount, T.TotalSpaceKB)
        Next
    End Sub
End Module
