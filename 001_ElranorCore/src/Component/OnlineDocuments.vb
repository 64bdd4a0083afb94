Namespace Component
    ''' <summary>
    ''' SetOnlineDocuments_Enb, SetOnlineDocuments_ServerUrl: documents not yet synced are posted to
    ''' ServerUrl/DocID/FileName and marked synced.
    ''' </summary>
    Public NotInheritable Class OnlineDocuments
        Public Shared Sub RemoteServerDocumentSync(Settings As Dictionary(Of String, Object))
            Dim Url = Other.GetSetting(Settings, "SetOnlineDocuments_ServerUrl", "")
            ' Exits when the feature is off or the URL is empty. GetSetting falls back to False
            ' and "" when a setting is missing or does not convert.
            If Not Other.GetSetting(Settings, "SetOnlineDocuments_Enb", False) OrElse Url = "" Then Exit Sub
            If Not Url.EndsWith("/") Then Url &= "/"
            Dim Dt = Sql.GetDataTable("select DocID, FileName, FileData from OnlineDocuments where Synced = 0 or Synced is null")
            Using Client As New Net.WebClient()
                For Each Row As DataRow In Dt.Rows
                    ' The escaped file name stays one path segment even with spaces or slashes. A
                    ' null FileData posts an empty body.
                    Client.UploadData(Url & Row("DocID") & "/" & Uri.EscapeDataString(Convert.ToString(Row("FileName"))), "POST", If(IsDBNull(Row("FileData")), New Byte() {}, Row("FileData")))
                    ' The row is marked only after the upload returns. If UploadData throws, the
                    ' loop ends, and this row and the rest stay unsynced for the next run.
                    Sql.SetData("update OnlineDocuments set Synced = 1, SyncDate = getdate() where DocID = @DocID", New Dictionary(Of String, Object) From {{"@DocID", Row("DocID")}})
                Next
            End Using
        End Sub
    End Class
End Namespace
