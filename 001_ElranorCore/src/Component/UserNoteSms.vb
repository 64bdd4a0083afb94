Namespace Component
    ''' <summary>Sends each user note whose alarm time has come and that carries an SMS number, once.</summary>
    Public NotInheritable Class UserNoteSms
        Public Shared Sub SendAlarmedUserNoteSMS(Settings As Dictionary(Of String, Object))
            Dim Dt = Sql.GetDataTable("select NoteID, Note, SmsNumber from UserNotes where AlarmDateTime <= getdate() and SmsNumber <> '' and (SmsSent = 0 or SmsSent is null)")
            ' Returns before the gateway is built when no note is due.
            If Dt Is Nothing OrElse Dt.Rows.Count = 0 Then Exit Sub
            Dim Sms = Other.SmsFromSettings(Settings)
            For Each Row As DataRow In Dt.Rows
                ' SendLogged keys on "User Note " plus NoteID, so a note already logged as sent or
                ' disabled is not sent again. It still returns True then, so the note gets marked.
                If Other.SendLogged(Sms, Other.LocalNumber(Settings, Row("SmsNumber")), "User Note Sms", "User Note " & Row("NoteID"), Function() Convert.ToString(Row("Note"))) Then
                    ' A False result leaves SmsSent unset, so the note is retried on the next pass
                    ' and its log row is updated.
                    Sql.SetData("update UserNotes set SmsSent = 1 where NoteID = @NoteID", New Dictionary(Of String, Object) From {{"@NoteID", Row("NoteID")}})
                End If
            Next
        End Sub
    End Class
End Namespace
