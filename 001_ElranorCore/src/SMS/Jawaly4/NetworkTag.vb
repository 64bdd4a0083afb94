Namespace SMS.Jawaly4
Public Class NetworkTag

    ''' <summary>
    ''' Network tag ID.
    ''' </summary>
    ''' <returns>integer</returns>
    Public Property id As Integer

    ''' <summary>
    ''' Network tag image file name.
    ''' </summary>
    ''' <returns>string</returns>
    Public Property image As String

    ''' <summary>
    ''' Network tag title.
    ''' </summary>
    ''' <returns>string</returns>
    Public Property title As String

    ''' <summary>
    ''' Network tag network ID.
    ''' </summary>
    ''' <returns>integer</returns>
    Public Property network_id As Integer

    ''' <summary>
    ''' Network tag image absolute path.
    ''' </summary>
    ''' <returns>string</returns>
    Public Property image_path As String

End Class
End Namespace
