Namespace ElranorTorlador
    ''' <summary>
    ''' One unit row of GetOperationList; Dapper fills it by column name.
    ''' </summary>
    Public Class TorladorOperationItem
        ''' <summary>
        ''' ID and ParentID link unit rows to each other. ParentID is nullable, so a NULL column
        ''' maps to Nothing, and XD, InvID and InvDateTime below are nullable in the same way.
        ''' </summary>
        Public Property ID As Integer
        Public Property ParentID As Integer?
        Public Property ItemName As String
        Public Property GTIN As String
        Public Property SN As String
        Public Property BN As String
        Public Property XD As Date?
        Public Property Torlador_NotificationID As String
        Public Property Torlador_RC As String
        Public Property Torlador_TOGLN As String
        Public Property Torlador_RC_Ar As String
        Public Property Torlador_RC_En As String
        Public Property InvID As Integer?
        Public Property InvDateTime As Date?
        ''' <summary>
        ''' Each row carries its store's Torlador credentials, which the options'
        ''' TakeCredentialFromStore can use instead of the UserName and Password given there.
        ''' </summary>
        Public Property Torlador_UserName As String
        Public Property Torlador_Password As String
        Public Property StoreName As String
    End Class
End Namespace
