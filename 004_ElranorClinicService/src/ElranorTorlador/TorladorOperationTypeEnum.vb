' Defines four trade operation kinds: sale, purchase, and a return of each.
Imports System.Data.SqlClient
Imports Elranor.Core
Imports Elranor.Core.LocalSetting

Namespace ElranorTorlador
    Public Enum TorladorOperationTypeEnum
        Sale
        SaleReturn
        Purchase
        PurchaseReturn
    End Enum
End Namespace
