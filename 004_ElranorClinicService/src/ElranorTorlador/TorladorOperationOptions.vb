Namespace ElranorTorlador
    ''' <summary>
    ''' What GetOperationList reads: the type, an optional invoice date range (both or neither), an
    ''' optional store, and the credentials used when they are not taken from each store.
    ''' </summary>
    Public Class TorladorOperationOptions
        Public Property Type As TorladorOperationTypeEnum
        Public Property StartDate As Date?
        Public Property EndDate As Date?
        Public Property StoreId As Integer?
        Public Property UserName As String
        Public Property Password As String
        Public Property TakeCredentialFromStore As Boolean
    End Class
End Namespace
