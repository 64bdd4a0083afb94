Namespace SMS.Jawaly4
Public Class BalanceItem
    ''' <summary>
    ''' Balance item ID.
    ''' </summary>
    Public Property id As Integer

    ''' <summary>
    ''' Points the package started with.
    ''' </summary>
    Public Property package_points As Integer

    ''' <summary>
    ''' Points left in the package.
    ''' </summary>
    Public Property current_points As Integer

    ''' <summary>
    ''' Expiry date of the package.
    ''' </summary>
    Public Property expire_at As String

    Public Property package As Package

    Public Property network As Network
End Class
End Namespace
