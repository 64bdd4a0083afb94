Namespace SMS.Jawaly4
Public Class Network
    ''' <summary>
    ''' Network ID.
    ''' </summary>
    ''' <returns>integer</returns>
    Public Property id As Integer

    ''' <summary>
    ''' Network image file name.
    ''' </summary>
    ''' <returns>string</returns>
    Public Property image As String

    ''' <summary>
    ''' Network image absolute path.
    ''' </summary>
    ''' <returns>string</returns>
    Public Property image_path As String

    ''' <summary>
    ''' Network tags
    ''' </summary>
    ''' <returns>List(Of NetworkTag)</returns>
    Public Property network_tags As List(Of NetworkTag)
End Class
End Namespace
