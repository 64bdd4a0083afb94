' A Windows Forms dialog lets the user choose a SQL Server instance, an authentication mode and
' either a database on the server or an .mdf file, and stores these choices through a LocalSetting
' object. On load, each control is filled from a stored key, with the control's current value as
' the fallback. The OK button writes the same keys back and saves them. GetCS builds a connection
' string from the controls' current state, and the test button opens and closes a connection with
' it. The server and database lists are filled only on request, by network enumeration and by
' querying sysdatabases.
Imports System.Data.SqlClient
Imports System.Data.Sql

Namespace Sql
Public Class SqlCSDialog
    ''' <summary>
    ''' con, cmd and Reader are shared by connectionForDataBaseName and TestSqlConnection; VB names
    ''' are case-insensitive, so Con in TestSqlConnection is this same field.
    ''' </summary>
    Dim con As SqlConnection
    Dim cmd As SqlCommand
    Dim Reader As SqlDataReader
    Public AppName As String = ""
    ''' <summary>
    ''' Comes from the constructor, either passed in or created and loaded there, so it is ready
    ''' before the Load event reads it.
    ''' </summary>
    Dim LocalSettingClass As Elranor.Core.LocalSetting.LocalSetting
    ''' <summary>
    ''' The keys read here must match the keys written in Button8_Click. Passing each control's
    ''' current value means the designer value stays when a key has not been stored yet.
    ''' </summary>
    Private Sub SqlCSDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CBServerName.Text = LocalSettingClass.AppLSettingsGet("ServerName", CBServerName.Text)
        CBSqlLoginMode.Checked = LocalSettingClass.AppLSettingsGet("SQlAuthontication", CBSqlLoginMode.Checked)
        TxtSqlUserName.Text = LocalSettingClass.AppLSettingsGet("UserName", TxtSqlUserName.Text)
        TxtSqlPassWord.Text = LocalSettingClass.AppLSettingsGet("PassWord", TxtSqlPassWord.Text)
        RBAttachedDB.Checked = LocalSettingClass.AppLSettingsGet("AthachedDB", RBAttachedDB.Checked)
        RBServerDB.Checked = LocalSettingClass.AppLSettingsGet("ExixstDB", RBServerDB.Checked)
        CBDataBaseName.Text = LocalSettingClass.AppLSettingsGet("DBName", CBDataBaseName.Text)
        TxtDBPath.Text = LocalSettingClass.AppLSettingsGet("DBPath", TxtDBPath.Text)
    End Sub
    ''' <summary>
    ''' When no LocalSetting is supplied, one is built from AppName and loaded at once, so
    ''' SqlCSDialog_Load sees the saved values.
    ''' </summary>
    Public Sub New(ByVal AppName As String, Optional ByVal LocalSetting As Elranor.Core.LocalSetting.LocalSetting = Nothing)
        MyBase.New()
        InitializeComponent()
        If LocalSetting Is Nothing Then
            LocalSettingClass = New Elranor.Core.LocalSetting.LocalSetting(AppName, "", False)
            LocalSettingClass.LoadLocalSetting()
        Else
            LocalSettingClass = LocalSetting
        End If
        Me.AppName = AppName
    End Sub

    Sub connectionForServerInstanceName()
        Try
            CBServerName.Items.Clear()
            ''Instance = picks up a SqlDataSourceEnumerator instance used to enumerate visible SqlServer instances from a broadcast by each server.
            Dim instance As SqlDataSourceEnumerator = SqlDataSourceEnumerator.Instance
            ''table holds all enumerated servers
            Dim table As DataTable = instance.GetDataSources()
            ' Column 0 is the server name and column 1 the instance name. For example, SRV1 with
            ' instance SQLEXPRESS gives "SRV1\SQLEXPRESS", and a default instance with an empty
            ' name gives just "SRV1".
            For Each row In table.Rows
                CBServerName.Items.Add(row.Item(0).ToString & If(row.Item(1).ToString = "", "", "\" & row.Item(1).ToString))
            Next

        Catch ex As Exception
            ' On failure the list stays cleared and the full exception text is shown.
            MsgBox(ex.ToString)
        End Try
    End Sub

    Sub connectionForDataBaseName()
        Try
            ' With no server name there is nothing to query, so the database list is left as it
            ' was.
            If CBServerName.Text = "" Then

            Else
                Dim masterBuilder As New SqlConnectionStringBuilder()
                masterBuilder.DataSource = CBServerName.Text
                masterBuilder.InitialCatalog = "Master"
                ' Listing databases always uses Windows authentication against master, whatever
                ' CBSqlLoginMode says.
                masterBuilder.IntegratedSecurity = True
                con = New SqlConnection(masterBuilder.ConnectionString)
                con.Open()
                CBDataBaseName.Items.Clear()
                cmd = New SqlCommand("select * from sysdatabases", con)

                Reader = cmd.ExecuteReader()

                While Reader.Read()
                    ' The first column of sysdatabases is the database name.
                    CBDataBaseName.Items.Add(Reader(0))
                End While

                Reader.Close()

                ' Drops the four system databases so that only user databases can be picked.
                If CBDataBaseName.Items.Contains("master") Then
                    CBDataBaseName.Items.Remove("master")
                End If

                If CBDataBaseName.Items.Contains("model") Then
                    CBDataBaseName.Items.Remove("model")
                End If
                If CBDataBaseName.Items.Contains("msdb") Then
                    CBDataBaseName.Items.Remove("msdb")
                End If
                If CBDataBaseName.Items.Contains("tempdb") Then
                    CBDataBaseName.Items.Remove("tempdb")
                End If


                con.Close()
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The list is queried again each time the drop-down opens, so it reflects the current server
    ''' name.
    ''' </summary>
    Private Sub CBDataBaseName_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBDataBaseName.DropDown
        connectionForDataBaseName()
    End Sub

    ''' <summary>
    ''' Handles both radio buttons. Whichever one raises the event, the enabled state is worked out
    ''' from RBServerDB alone, so the database name and the file path are never editable together.
    ''' </summary>
    Private Sub RBServerDB_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBServerDB.CheckedChanged, RBAttachedDB.CheckedChanged
        If RBServerDB.Checked Then
            CBDataBaseName.Enabled = True
            TxtDBPath.Enabled = False
            BtnDBBrows.Enabled = False
        Else
            TxtDBPath.Enabled = True
            BtnDBBrows.Enabled = True
            CBDataBaseName.Enabled = False
        End If
    End Sub

    Private Sub CBSqlLoginMode_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBSqlLoginMode.CheckedChanged
        TxtSqlUserName.Enabled = CBSqlLoginMode.Checked
        TxtSqlPassWord.Enabled = CBSqlLoginMode.Checked
    End Sub



    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Close()
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        LocalSettingClass.AppLSettingsSet("ServerName", CBServerName.Text)
        LocalSettingClass.AppLSettingsSet("SQlAuthontication", CBSqlLoginMode.Checked)
        LocalSettingClass.AppLSettingsSet("UserName", TxtSqlUserName.Text)
        LocalSettingClass.AppLSettingsSet("PassWord", TxtSqlPassWord.Text)
        LocalSettingClass.AppLSettingsSet("AthachedDB", RBAttachedDB.Checked)
        LocalSettingClass.AppLSettingsSet("ExixstDB", RBServerDB.Checked)
        LocalSettingClass.AppLSettingsSet("DBName", CBDataBaseName.Text)
        LocalSettingClass.AppLSettingsSet("DBPath", TxtDBPath.Text)

        LocalSettingClass.SaveLocalSettings()

        ' Only this button sets OK. Button9 closes without saving.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Close()

    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' Tests the connection string as GetCS builds it from the current controls, without saving
        ' anything.
        TestSqlConnection(GetCS)
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        CBServerName.Text = "(localdb)\v11.0"
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        connectionForDataBaseName()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ShowWait()
        connectionForServerInstanceName()
        HideWait()
    End Sub

    Sub TestSqlConnection(ByVal CS As String)
        ' Stops the test when the selected source has no value, such as server mode with no
        ' database name.
        If (RBServerDB.Checked And CBDataBaseName.Text = "") Or (RBAttachedDB.Checked And TxtDBPath.Text = "") Then
            MsgBox("Please Select Data Base !!!")

        Else

            Try
                Con = New SqlConnection(CS)
                Con.Open()
                Con.Close()
                MsgBox("Connectin has been successfully")
            Catch ex As Exception
                MsgBox("Faild Connectin" & vbNewLine & vbNewLine & ex.ToString)
            End Try
        End If

    End Sub

    Private Sub BtnDBBrows_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDBBrows.Click
        Dim OFD As New OpenFileDialog
        OFD.Filter = "Database files (*.mdf)|*.mdf"
        OFD.ShowDialog()
        ' A cancelled dialog leaves FileName empty, so the existing path is kept.
        If Not OFD.FileName = "" Then
            TxtDBPath.Text = OFD.FileName
        End If

    End Sub

    ''' <summary>
    ''' For example, server "(localdb)\v11.0", with the SQL login box unchecked and server mode with
    ''' database Shop, gives Data Source, Integrated Security=True, Initial Catalog=Shop and
    ''' MultipleActiveResultSets=True.
    ''' </summary>
    Function GetCS() As String
        Dim Builder As New SqlConnectionStringBuilder()

        Builder.DataSource = CBServerName.Text

        If CBSqlLoginMode.Checked Then
            Builder.UserID = TxtSqlUserName.Text
            Builder.Password = TxtSqlPassWord.Text
        Else
            Builder.IntegratedSecurity = True
        End If


        ' Exactly one of InitialCatalog or AttachDBFilename is set, following the radio button
        ' choice.
        If RBServerDB.Checked Then
            Builder.InitialCatalog = CBDataBaseName.Text
        Else
            Builder.AttachDBFilename = TxtDBPath.Text
        End If

        Builder.MultipleActiveResultSets = True

        Return Builder.ConnectionString


    End Function
End Class
End Namespace
