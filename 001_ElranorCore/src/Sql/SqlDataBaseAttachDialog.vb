' Attaches an existing .mdf data file to a SQL Server instance from a Windows Forms dialog. The
' user lists or types a server, picks Windows or SQL login, names the database and browses for the
' file. GetCS builds the connection string from those controls, and both the test and the attach
' ask it to leave the database out. The form-level connection field is shared by the test and the
' attach.
Imports Microsoft.SqlServer.Dac
Imports System.Xml.Linq
Imports System.Data.SqlClient
Imports System.Data.Sql

Namespace Sql
Public Class SqlDataBaseAttachDialog
    Dim con As SqlConnection
    Dim cmd As SqlCommand
    Dim Reader As SqlDataReader
    Public ServiceName As String = ""
    Sub connectionForServerInstanceName()

        Try
            CBServerName.Items.Clear()
            Dim ins As SqlDataSourceEnumerator
            Dim dt1 As DataTable
            Dim dr As Object
            ins = SqlDataSourceEnumerator.Instance
            ' GetDataSources returns one row per instance found on the network, with the server
            ' name in column 0 and the instance name in column 1.
            dt1 = ins.GetDataSources
            For Each dr In dt1.Rows
                ' For a default instance, column 1 is empty, so the entry is the server name alone.
                CBServerName.Items.Add(dr.Item(0).ToString() + If(dr.Item(1).ToString = "", "", "\" + dr.Item(1).ToString))
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    Private Sub CBSqlLoginMode_CheckedChanged(sender As Object, e As EventArgs) Handles CBSqlLoginMode.CheckedChanged

        ' When unchecked, GetCS uses integrated security and ignores both boxes.
        TxtSqlUserName.Enabled = CBSqlLoginMode.Checked
        TxtSqlPassWord.Enabled = CBSqlLoginMode.Checked

    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Me.Close()
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click

        Try

            ' Call Attach
            Dim XmlString As New XElement("x")
            ' The XElement only holds the text, and Value returns it unchanged. The lines starting
            ' with -- are SQL comments, so only the main data file is passed.
            XmlString.Add("CREATE DATABASE @DatabaseName 
    ON (FILENAME = '@Path') --, Main Data File .mdf
   -- (FILENAME = '@LogFileName.ldf'), -- Log file .ldf
   --  (FILENAME = '@SecondaryDataFile.ndf)  -- Optional - any secondary data files
    FOR ATTACH 
 ")
            ' CREATE DATABASE cannot take parameters here, so the values are spliced in as text. A
            ' name of a]b becomes [a]]b], and a path containing O'Neil becomes O''Neil.
            Dim StrQuery = XmlString.Value.Replace("@DatabaseName", "[" + CBDataBaseName.Text.Replace("]", "]]") + "]").Replace("@Path", TxtDBPath.Text.Replace("'", "''"))
            ' The connection string leaves out the database because it does not exist until this
            ' statement succeeds.
            con = New SqlConnection(GetCS(True))
            con.Open()
            Dim cmd As SqlCommand = New SqlCommand(StrQuery, con)
            cmd.CommandType = CommandType.Text
            cmd.ExecuteNonQuery()
            con.Close()
            MsgBox("Data Base Has Been Attached successfully")
        Catch ex As Exception
            ' con is Nothing if the attach failed before any connection was created.
            If con IsNot Nothing Then con.Close()
            MsgBox("Faild " + vbCrLf + vbCrLf + ex.ToString)
        End Try

    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click

        ' The database does not exist on the server until it is attached, so the test leaves it out.
        TestSqlConnection(GetCS(True))

    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click

        ContextMenuStrip1.Show(Cursor.Position)

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        ' Enumeration runs on the UI thread, so the wait indicator covers the pause.
        Method.ShowWait()
        connectionForServerInstanceName()
        Method.HideWait()
    End Sub
    Public Sub TestSqlConnection(CS As String)

        ' The name and path are checked even though the test does not use them, so a passing test
        ' means the attach inputs are filled in.
        If CBDataBaseName.Text = "" Then
            MsgBox("Please Type Data Base Name !!!")
            Exit Sub
        ElseIf TxtDBPath.Text = "" Then
            MsgBox("Please Select Data Path !!!")
            Exit Sub
        End If

        Try

            con = New SqlConnection(CS)
            con.Open()
            con.Close()
            MsgBox("Connectin has been successfully")

        Catch ex As Exception

            MsgBox("Faild Connectin" + vbCrLf + vbCrLf + ex.ToString)

        End Try

    End Sub

    Private Sub BtnDBBrows_Click(sender As Object, e As EventArgs) Handles BtnDBBrows.Click

        Dim fd As New OpenFileDialog
        fd.Filter = "Database files (*.mdf)|*.mdf"
        fd.InitialDirectory = "D:\Elranor\Elranor Soft\Elranor DataBase\"
        fd.ShowDialog()

        ' Cancelling leaves FileName empty, so the previous path is kept.
        If fd.FileName = "" Then Exit Sub
        TxtDBPath.Text = fd.FileName

    End Sub

    Public Function GetCS(Optional WithoutDataBase As Boolean = False) As String

        Dim DBString As String = ""
        Dim SqlID As String = ";User Id=" + TxtSqlUserName.Text + ";" + "Password=" + TxtSqlPassWord.Text
        Dim WinID As String = ";Integrated Security=True"
        Dim AuthenticationStr As String = ""
        Dim RowSetStr As String = ";MultipleActiveResultSets=true"

        If CBSqlLoginMode.Checked = True Then
            AuthenticationStr = SqlID
        Else
            AuthenticationStr = WinID
        End If

        If WithoutDataBase = False Then
            DBString = ";Database=" + CBDataBaseName.Text
        End If

        ' With server .\SQLEXPRESS, Windows login and no database, this gives
        ' Server=.\SQLEXPRESS;Integrated Security=True;MultipleActiveResultSets=true.
        Return "Server=" + CBServerName.Text + AuthenticationStr + DBString + RowSetStr

    End Function

    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        ' The menu items opened by Button4 fill in LocalDB instance names.
        CBServerName.Text = "(localdb)\v11.0"
    End Sub

    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click
        CBServerName.Text = "(LocalDb)\MSSQLLocalDB"
    End Sub
End Class
End Namespace
