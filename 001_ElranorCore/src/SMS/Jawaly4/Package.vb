Namespace SMS.Jawaly4
Public Class Package
    ''' <summary>
    ''' Package ID.
    ''' </summary>
    ''' <returns>integer</returns>
    Public Property id As Integer

    ''' <summary>
    ''' Package title.
    ''' </summary>
    ''' <returns>string</returns>
    Public Property title_ar As String

End Class
End Namespace
