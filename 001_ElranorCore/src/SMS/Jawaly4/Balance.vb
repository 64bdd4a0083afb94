Imports System.Collections.Generic

Namespace SMS.Jawaly4
Public Class Balance
    ''' <summary>
    ''' Response code
    ''' </summary>
    Public Property code As Integer

    ''' <summary>
    ''' Response message
    ''' </summary>
    ''' <returns>string</returns>
    Public Property message As String

    ''' <summary>
    ''' Current balance
    ''' </summary>
    ''' <returns>List(Of BalanceItem)</returns>
    Public Property items As List(Of BalanceItem)

    ''' <summary>
    ''' Total current balance
    ''' </summary>
    ''' <returns>integer</returns>
    Public Property total_balance As Integer
End Class
End Namespace
