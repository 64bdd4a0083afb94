' Reports pharmacy sale, sale-return, purchase and purchase-return lines to the Torlador service
' and writes the replies back to the database. GetOperationList builds one SQL query over the sale
' or purchase line tables, wraps it to upper-case the codes and attach Arabic and English captions
' for stored result codes, then reads the rows with Dapper. UploadOperationList takes that list
' and drops lines already answered. It groups the rest by credential user name and sends them in
' chunks of 100 through a Torlador.Service cached per user. It then stores each returned
' notification id and result code with UPDATE statements, one batch per chunk.
Imports Elranor.Core
Imports Dapper
Imports System.Configuration.Install

Namespace ElranorTorlador
    ''' <summary>
    ''' An instance carries one SSL setting and a service cache reused across upload calls;
    ''' GetOperationList is Shared and needs no instance.
    ''' </summary>
    Public Class TorladorConnector
 
        ''' <summary>
        ''' Passed unchanged to the constructor of every Torlador.Service this connector creates.
        ''' </summary>
        Private sslKind As Integer
        ''' <summary>
        ''' Keyed by user name, with Torlador.Service values held as Object; entries are only added,
        ''' never removed or refreshed.
        ''' </summary>
        Private torladorServices As Dictionary(Of String, Object) = New Dictionary(Of String, Object)

        Public Sub New(sslKind As Integer)
            Me.sslKind = sslKind
        End Sub

        ''' <summary>
        ''' Returns the cached service for a user name, or creates and caches one. The key is the
        ''' name alone, so the password given on the first call for a name stays in use and later
        ''' passwords for that name are ignored.
        ''' </summary>
        Private Function GetTorladorService(userName As String, password As String) As Torlador.Service

            ' Maps Nothing to the empty key, because Dictionary rejects a Nothing key; Nothing and
            ' empty names then share one service.
            If String.IsNullOrEmpty(userName) Then
                userName = ""
            End If

            If torladorServices.ContainsKey(userName) Then
                Return torladorServices(userName)
            End If

            Dim torladorService = New Torlador.Service(sslKind, userName, password)
            torladorServices.Add(userName, torladorService)

            Return torladorService
        End Function

        ''' <summary>
        ''' Doubles single quotes so the value can sit inside a quoted SQL literal, e.g. a'b becomes
        ''' a''b. Nothing passes through, and concatenation then turns it into an empty literal ''.
        ''' </summary>
        Private Shared Function SqlText(value As String) As String
            If value Is Nothing Then
                Return Nothing
            End If
            Return value.Replace("'", "''")
        End Function

        ''' <summary>
        ''' Builds the inner query for the requested operation type, substitutes dates and optional
        ''' credentials as literal text, and runs it. A start date without an end date, or the
        ''' reverse, throws before any query runs.
        ''' </summary>
        Public Shared Function GetOperationList(options As TorladorOperationOptions) As List(Of TorladorOperationItem)
            ' COL_LENGTH yields NULL when Customers has no GLN column; IsNull turns that into 0,
            ' so the flag is true only when the column exists.
            Dim isCustomerGLNColumnExist As Boolean = CInt(JS.Core.Global.Storage.GetObject("Select IsNull(COL_LENGTH('Customers','GLN'),0)", Nothing, Nothing)) > 0
            Dim sql As String = ""
            If options.Type = TorladorOperationTypeEnum.Sale OrElse options.Type = TorladorOperationTypeEnum.SaleReturn Then
                sql = "
Select
 InvWork.ID,
 InvWork.OrderID ParentID,
 InvWork.Name ItemName,
 InvWork.GTIN GTIN,
 InvWork.SN SN,
 InvWork.BN BN,
 InvWork.ExpiredDate XD,--convert(varchar, InvWork.ExpiredDate, 103) XD,
 InvWork.Torlador_NotificationID,
 InvWork.Torlador_RC,
 @CustGLN Torlador_TOGLN,
 InvWork.OrderID InvID,
 Inv.Date as InvDateTime,
 StoreInfo.Torlador_UserName Torlador_UserName,
 StoreInfo.Torlador_Password Torlador_Password,
 StoreInfo.Name StoreName

From A1_OrderWorks InvWork
LEFT JOIN A1_Invoces Inv ON
 Inv.ID = InvWork.OrderID
LEFT JOIN A1_Store StoreInfo ON
 Inv.Store = StoreInfo.ID
LEFT JOIN Customers CustInfo ON
 Inv.CustID = CustInfo.CustID
Where 
 InvWork.GTIN <> '' AND
 InvWork.SN <> '' AND
 InvWork.BN <> '' AND
 InvWork.ExpiredDate IS Not Null AND"
                ' Without the GLN column the customer GLN becomes an empty literal, and the upload
                ' later sends sale groups with an empty GLN to the all-zero GLN.
                sql = sql.Replace("@CustGLN", If(isCustomerGLNColumnExist, "CustInfo.GLN", "''"))

                Dim filters As List(Of String) = New List(Of String)
                ' Dates are filtered only when both bounds are set; the placeholders are swapped
                ' for literals after the outer branch.
                If options.StartDate IsNot Nothing AndAlso options.EndDate IsNot Nothing Then
                    filters.Add(" (Inv.Date between @StartDate and @EndDate)")
                ElseIf options.StartDate IsNot Nothing Then
                    Throw New Exception
                ElseIf options.EndDate IsNot Nothing Then
                    Throw New Exception
                End If
                If options.StoreId IsNot Nothing Then
                    filters.Add(" Inv.Store =  " & options.StoreId)
                End If
                ' One sign filter is always added, so the query text that ends in AND is always
                ' followed by a condition. Returns are matched by the IsReturn flag or a negative
                ' count.
                If options.Type = TorladorOperationTypeEnum.Sale Then
                    filters.Add(" (IsReturn = 0 and Count > 0 ) ")
                Else 'ReturnSale
                    filters.Add(" (IsReturn = 1 Or Count < 0 ) ")
                End If

                ' Filters are joined with " and ", e.g. date, store and sign filters give three
                ' conditions after the trailing AND.
                sql = sql & String.Join(" and ", filters)

            ElseIf options.Type = TorladorOperationTypeEnum.Purchase OrElse options.Type = TorladorOperationTypeEnum.PurchaseReturn Then
                ' Purchase lines have no customer; the supplier's GLN fills Torlador_TOGLN, and
                ' InvDateTime adds the invoice time to its date.
                sql = "
Select 

 InvWork.ID,
 InvWork.OrderID ParentID,
 InvWork.Name ItemName,
 InvWork.GTIN GTIN,
 InvWork.SN SN,
 InvWork.BN BN,
 InvWork.ExpierdDate XD,--convert(varchar, InvWork.ExpierdDate, 103) XD,
 InvWork.Torlador_NotificationID,
 InvWork.Torlador_RC,
 Supplier.GLN Torlador_TOGLN,
 InvWork.OrderID InvID,
 (CAST(Inv.Date AS DATETIME) + CAST(isnull(Inv.Time,'') AS DATETIME)) as InvDateTime,
 StoreInfo.Torlador_UserName Torlador_UserName,
 StoreInfo.Torlador_Password Torlador_Password,
 StoreInfo.Name StoreName

From A1_PurchaseInvocesWorks InvWork
LEFT JOIN A1_PurchaseInvoces Inv ON
 Inv.ID = InvWork.OrderID
LEFT JOIN A1_Suppliers Supplier ON
 Inv.SupplierID = Supplier.ID
LEFT JOIN A1_Store StoreInfo ON
 Inv.StoreID = StoreInfo.ID
Where 
 InvWork.GTIN <> '' AND
 InvWork.SN <> '' AND
 InvWork.BN <> '' AND
 InvWork.ExpierdDate IS Not Null AND"
                Dim filters As List(Of String) = New List(Of String)
                If options.StartDate IsNot Nothing AndAlso options.EndDate IsNot Nothing Then
                    ' The same date-plus-time expression as the select list is compared, so the
                    ' time of day counts toward the range. A missing time casts from '' to the
                    ' zero base datetime and adds nothing.
                    filters.Add(" (CAST(Inv.Date AS DATETIME) + CAST(isnull(Inv.Time,'') AS DATETIME)) between @StartDate and @EndDate ")
                ElseIf options.StartDate IsNot Nothing Then
                    Throw New Exception
                ElseIf options.EndDate IsNot Nothing Then
                    Throw New Exception
                End If

                ' Purchases and purchase returns differ only by the sign of Count; no return flag
                ' is checked here.
                If options.Type = TorladorOperationTypeEnum.Purchase Then
                    filters.Add(" (Count > 0 ) ")
                Else 'PurchaseReturn
                    filters.Add(" (Count < 0 ) ")
                End If

                If options.StoreId IsNot Nothing Then
                    filters.Add(" Inv.StoreID =  " & options.StoreId)
                End If

                sql = sql & String.Join(" and ", filters)
            End If

            ' Dates are inlined in yyyy-MM-dd HH:mm:ss form inside quotes, replacing every
            ' occurrence of each placeholder.
            If options.StartDate IsNot Nothing Then
                sql = sql.Replace("@StartDate", "'" & options.StartDate.Value().ToString("yyyy-MM-dd HH:mm:ss") & "'")
            End If
            If options.EndDate IsNot Nothing Then
                sql = sql.Replace("@EndDate", "'" & options.EndDate.Value().ToString("yyyy-MM-dd HH:mm:ss") & "'")
            End If

            ' The outer query upper-cases the codes and left-joins the error caption table on the
            ' stored result code, so rows without a code or with an unknown code keep null
            ' captions.
            sql = String.Format("

Select 

 Tbl.ID ID,
 Tbl.ParentID ParentID,
 Tbl.ItemName ItemName,
 UPPER(Tbl.GTIN) GTIN,
 UPPER(Tbl.SN) SN,
 UPPER(Tbl.BN) BN,
 Tbl.XD XD,
 Tbl.Torlador_NotificationID Torlador_NotificationID,
 Tbl.Torlador_RC Torlador_RC,
 UPPER(Tbl.Torlador_TOGLN) Torlador_TOGLN,
 ErrorTbl.ArCaption Torlador_RC_Ar,
 ErrorTbl.EnCaption Torlador_RC_En,
 Tbl.InvID InvID,
 Tbl.InvDateTime InvDateTime,
 Tbl.Torlador_UserName Torlador_UserName,
 Tbl.Torlador_Password Torlador_Password,
 Tbl.StoreName StoreName

From 
(
{0}
) Tbl
LEFT JOIN 
(
{1}
) ErrorTbl ON 
 Tbl.Torlador_RC = ErrorTbl.Id
", sql, Torlador.ErrorHelper.GetErrorTableQuery)

            ' When credentials do not come from the store, the column references are replaced by
            ' quoted literals. Every row then carries the same user name, and the upload sends all
            ' of them as one user group.
            If options.TakeCredentialFromStore = False Then
                sql = sql.Replace("Tbl.Torlador_UserName", "'" & SqlText(options.UserName) & "'").Replace("Tbl.Torlador_Password", "'" & SqlText(options.Password) & "'")
            End If

            ' buffered:=True makes Dapper read all rows before returning, so the result can be
            ' used as a list.
            Dim result As IEnumerable(Of TorladorOperationItem) = JS.Core.Global.Storage.Connection(Nothing).Query(Of TorladorOperationItem)(sql, buffered:=True)
            Return result
        End Function

        ''' <summary>
        ''' Returns either the concatenated service error messages or, when none occurred, a summary
        ''' of successes and the rest. ForceUploadAll resends lines that already hold a notification
        ''' id, but never lines whose code is 0 or 00000.
        ''' </summary>
        Public Function UploadOperationList(options As TorladorOperationOptions, Optional ForceUploadAll As Boolean = False) As String
            Dim ErrorMessage As String = Nothing
            Dim TotalSuccessed As Integer = 0

            ' Placeholders are notification id, result code and the numeric row id; the first two
            ' are quoted and escaped through SqlText.
            Dim innerSql As String = "Update A1_OrderWorks Set Torlador_NotificationID = '{0}', Torlador_RC = '{1}' Where Id = {2};" & vbNewLine
            Dim purchaseInnerSql As String = "Update A1_PurchaseInvocesWorks Set Torlador_NotificationID = '{0}', Torlador_RC = '{1}' Where Id = {2};" & vbNewLine

            Dim noItemsToSend As String = "لا يوجد وحدات لرفعها"

            Dim itemsThatCanBeUploaded As List(Of TorladorOperationItem) = GetOperationList(options)

            If itemsThatCanBeUploaded.Count() = 0 Then
                Return noItemsToSend
            End If

            Dim uploadAbleItems As List(Of TorladorOperationItem) = New List(Of TorladorOperationItem)
            For Each item As TorladorOperationItem In itemsThatCanBeUploaded
                ' A line is skipped when it already has a notification id and the upload is not
                ' forced, or when its code is 0 or 00000.
                If (ForceUploadAll = False AndAlso String.IsNullOrEmpty(item.Torlador_NotificationID) = False) OrElse item.Torlador_RC = "0" OrElse item.Torlador_RC = "00000" Then
                    Continue For
                End If
                uploadAbleItems.Add(item)
            Next

            ' The filtered list replaces the fetched one, so the summary's remainder is counted
            ' from uploadable lines only.
            itemsThatCanBeUploaded = New List(Of TorladorOperationItem)
            itemsThatCanBeUploaded.AddRange(uploadAbleItems)

            If itemsThatCanBeUploaded.Count = 0 Then
                Return noItemsToSend
            End If

            'Group Items By User Name
            Dim itemsGroupedByUserName = itemsThatCanBeUploaded.GroupBy(Function(j) New With {Key j.Torlador_UserName}).ToList()

            ' The anonymous type with Key groups by user name value; a group whose name is empty
            ' is skipped below, and its lines still count in the summary's remainder.
            For Each userGroup In itemsGroupedByUserName

                'Get User Credential
                Dim userName As String = userGroup.First().Torlador_UserName
                Dim password As String = userGroup.First().Torlador_Password

                If String.IsNullOrEmpty(userName) Then
                    'there is no user name 
                    Continue For
                End If

                'Setup Torlador Service
                Dim torladorService As Torlador.Service = GetTorladorService(userName, password)

                'Split the items into chunks
                Dim itemsChunk As List(Of List(Of TorladorOperationItem)) = SplitListIntoChunks(userGroup.ToList(), 100)

                ' Chunks are processed from last to first. Each chunk's updates are written before
                ' the next chunk is sent, so a later exception leaves earlier replies recorded.
                For It As Integer = itemsChunk.Count() - 1 To 0 Step -1

                    Dim chunkSubItems As List(Of TorladorOperationItem) = itemsChunk(It)

                    Dim ChunkInnerSql As String = ""

                    'Start Sending
                    If options.Type = TorladorOperationTypeEnum.Sale Then

                        'It is good to have new chunk per toGln
                        Dim subGroupByToGln = chunkSubItems.GroupBy(Function(j) New With {Key j.Torlador_TOGLN}).ToList()

                        ' Sale calls take one receiver GLN, so each chunk is split further by
                        ' Torlador_TOGLN and each part is sent separately.
                        For Each subGroup In subGroupByToGln

                            Dim products As New List(Of Torlador.PharmacySaleService.product)

                            For Each item In subGroup
                                products.Add(GetSaleProduct(item))
                            Next

                            Dim toGln As String = subGroup(0).Torlador_TOGLN
                            If String.IsNullOrEmpty(toGln) Then
                                ' An empty receiver GLN is sent as thirteen zeros instead of
                                ' skipping the group.
                                toGln = "0000000000000"
                            End If
                            ' Item2 is set when the call failed; then only the error text is kept
                            ' and no rows of this group are updated.
                            Dim SaleResult As Tuple(Of Torlador.PharmacySaleService.pharmacySaleServiceResponse, Torlador.Error) = torladorService.Sale(products.ToArray(), toGln)

                            If SaleResult.Item2 IsNot Nothing Then
                                ErrorMessage += Torlador.ErrorHelper.GetArEnErrorMessage(SaleResult.Item2.Code) & vbNewLine & vbNewLine
                            Else
                                'if the notificarion id == Error Code Then nothing happens
                                For l As Integer = 0 To SaleResult.Item1.PRODUCTLIST.Count() - 1 Step 1
                                    Dim item = SaleResult.Item1.PRODUCTLIST(l)
                                    ' Reply item l is matched to request line l by position, so
                                    ' the reply list is taken to be in the same order as the
                                    ' products sent.
                                    ChunkInnerSql += vbCrLf & String.Format(innerSql, SqlText(SaleResult.Item1.NOTIFICATIONID), SqlText(item.RC), subGroup(l).ID)
                                    ' Only code 00000 counts as success; other codes are still
                                    ' stored and appear in the summary as lines with remarks.
                                    If item.RC = "00000" Then
                                        TotalSuccessed += 1
                                    End If
                                Next
                            End If
                        Next

                    ElseIf options.Type = TorladorOperationTypeEnum.SaleReturn Then

                        'It is good to have new chunk per toGln
                        Dim subGroupByToGln = chunkSubItems.GroupBy(Function(j) New With {Key j.Torlador_TOGLN}).ToList()

                        For Each subGroup In subGroupByToGln

                            Dim products As New List(Of Torlador.PharmacySaleCancelService.product)

                            For Each item In subGroup
                                products.Add(GetSaleCancelProduct(item))
                            Next

                            Dim toGln As String = subGroup(0).Torlador_TOGLN
                            If String.IsNullOrEmpty(toGln) Then
                                toGln = "0000000000000"
                            End If
                            ' Sale cancel follows the sale path exactly, differing only in product
                            ' type and service call.
                            Dim SaleCancelResult As Tuple(Of Torlador.PharmacySaleCancelService.pharmacySaleCancelServiceResponse, Torlador.Error) = torladorService.SaleCancel(products.ToArray(), toGln)

                            If SaleCancelResult.Item2 IsNot Nothing Then
                                ErrorMessage += Torlador.ErrorHelper.GetArEnErrorMessage(SaleCancelResult.Item2.Code) & vbNewLine & vbNewLine
                            Else
                                'if the notificarion id == Error Code Then nothing happens
                                For l As Integer = 0 To SaleCancelResult.Item1.PRODUCTLIST.Count() - 1 Step 1
                                    Dim item = SaleCancelResult.Item1.PRODUCTLIST(l)
                                    ChunkInnerSql += vbCrLf & String.Format(innerSql, SqlText(SaleCancelResult.Item1.NOTIFICATIONID), SqlText(item.RC), subGroup(l).ID)
                                    If item.RC = "00000" Then
                                        TotalSuccessed += 1
                                    End If
                                Next
                            End If
                        Next

                    ElseIf options.Type = TorladorOperationTypeEnum.Purchase Then

                        ' Accept takes no receiver GLN, so the whole chunk is sent in one call
                        ' without sub-grouping.
                        Dim products As New List(Of Torlador.AcceptService.product)

                        For Each item In chunkSubItems
                            products.Add(GetAcceptProduct(item))
                        Next

                        Dim AcceptResult As Tuple(Of Torlador.AcceptService.acceptServiceResponse, Torlador.Error) = torladorService.Accept(products.ToArray())

                        If AcceptResult.Item2 IsNot Nothing Then
                            ErrorMessage += Torlador.ErrorHelper.GetArEnErrorMessage(AcceptResult.Item2.Code) & vbNewLine & vbNewLine
                        Else
                            'if the notificarion id == Error Code Then nothing happens
                            For l As Integer = 0 To AcceptResult.Item1.PRODUCTLIST.Count() - 1 Step 1
                                Dim item = AcceptResult.Item1.PRODUCTLIST(l)
                                ' Purchase replies update the purchase line table, using the same
                                ' by-position pairing against the chunk.
                                ChunkInnerSql += vbCrLf & String.Format(purchaseInnerSql, SqlText(AcceptResult.Item1.NOTIFICATIONID), SqlText(item.RC), chunkSubItems(l).ID)
                                If item.RC = "00000" Then
                                    TotalSuccessed += 1
                                End If
                            Next
                        End If
                    ElseIf options.Type = TorladorOperationTypeEnum.PurchaseReturn Then

                        'It is good to have new chunk per toGln
                        Dim subGroupByToGln = chunkSubItems.GroupBy(Function(j) New With {Key j.Torlador_TOGLN}).ToList()

                        For Each subGroup In subGroupByToGln

                            If subGroup.Count() = 0 Then
                                Continue For
                            End If

                            ' Unlike sales, a purchase return with no receiver GLN is not sent at
                            ' all; its lines get no update and count toward the remainder.
                            Dim toGln As String = subGroup(0).Torlador_TOGLN
                            If String.IsNullOrEmpty(toGln) Then
                                Continue For
                            End If

                            Dim products As New List(Of Torlador.ReturnService.product)

                            For Each item In subGroup
                                products.Add(GetReturnProduct(item))
                            Next

                            ' Return takes the GLN first and the products second, the reverse of
                            ' the sale calls.
                            Dim ReturnResult As Tuple(Of Torlador.ReturnService.returnServiceResponse, Torlador.Error) = torladorService.Return(toGln, products.ToArray())

                            If ReturnResult.Item2 IsNot Nothing Then
                                ErrorMessage += Torlador.ErrorHelper.GetArEnErrorMessage(ReturnResult.Item2.Code) & vbNewLine & vbNewLine
                            Else
                                'if the notificarion id == Error Code Then nothing happens
                                For l As Integer = 0 To ReturnResult.Item1.PRODUCTLIST.Count() - 1 Step 1
                                    Dim item = ReturnResult.Item1.PRODUCTLIST(l)
                                    ChunkInnerSql += vbCrLf & String.Format(purchaseInnerSql, SqlText(ReturnResult.Item1.NOTIFICATIONID), SqlText(item.RC), subGroup(l).ID)
                                    If item.RC = "00000" Then
                                        TotalSuccessed += 1
                                    End If
                                Next
                            End If
                        Next

                    End If

                    ' The chunk's UPDATE statements run as one batch, and only when at least one
                    ' reply produced a statement.
                    If ChunkInnerSql <> "" Then
                        Elranor.Core.Sql.Sql.SetData(ChunkInnerSql, Nothing, "", Elranor.Core.Sql.Sql.DefaultTimeOut)
                    End If

                Next

            Next


            ' Example: 150 uploadable lines with 140 replies of 00000 gives 140 and 10. Any
            ' service error suppresses this summary entirely.
            If String.IsNullOrEmpty(ErrorMessage) Then
                ErrorMessage = String.Format("تم رفع {0} وحدة بنجاح، وتم رفع {1} وحدة مع وجود ملاحظات", TotalSuccessed, itemsThatCanBeUploaded.Count - TotalSuccessed)
            End If

            Return ErrorMessage
        End Function

        ''' <summary>
        ''' Copies the three codes; XD is set only when present, and XDSpecified tells the XML
        ''' serializer whether to emit it.
        ''' </summary>
        Private Function GetSaleProduct(item As TorladorOperationItem) As Torlador.PharmacySaleService.product
            Dim product = New Torlador.PharmacySaleService.product

            product.BN = item.BN
            product.SN = item.SN
            product.GTIN = item.GTIN
            If item.XD IsNot Nothing Then
                product.XD = item.XD
            End If
            product.XDSpecified = (item.XD IsNot Nothing)

            Return product
        End Function

        ''' <summary>
        ''' Same mapping as GetSaleProduct, for the sale-cancel product type.
        ''' </summary>
        Private Function GetSaleCancelProduct(item As TorladorOperationItem) As Torlador.PharmacySaleCancelService.product
            Dim product = New Torlador.PharmacySaleCancelService.product

            product.BN = item.BN
            product.SN = item.SN
            product.GTIN = item.GTIN
            If item.XD IsNot Nothing Then
                product.XD = item.XD
            End If
            product.XDSpecified = (item.XD IsNot Nothing)

            Return product
        End Function

        ''' <summary>
        ''' Same mapping as GetSaleProduct, for the accept product type.
        ''' </summary>
        Private Function GetAcceptProduct(item As TorladorOperationItem) As Torlador.AcceptService.product
            Dim product = New Torlador.AcceptService.product

            product.BN = item.BN
            product.SN = item.SN
            product.GTIN = item.GTIN
            If item.XD IsNot Nothing Then
                product.XD = item.XD
            End If
            product.XDSpecified = (item.XD IsNot Nothing)
            Return product
        End Function

        ''' <summary>
        ''' Same mapping as GetSaleProduct, for the return product type.
        ''' </summary>
        Private Function GetReturnProduct(item As TorladorOperationItem) As Torlador.ReturnService.product
            Dim product = New Torlador.ReturnService.product

            product.BN = item.BN
            product.SN = item.SN
            product.GTIN = item.GTIN
            If item.XD IsNot Nothing Then
                product.XD = item.XD
            End If
            product.XDSpecified = (item.XD IsNot Nothing)

            Return product
        End Function

        ''' <summary>
        ''' Groups items by index integer-divided by chunkSize, keeping the original order. For
        ''' example, 250 items with size 100 give chunks of 100, 100 and 50. An empty list gives no
        ''' chunks, and a size of 0 throws on division.
        ''' </summary>
        Private Function SplitListIntoChunks(Of t)(keys As List(Of t), chunkSize As Integer) As List(Of List(Of t))
            Return keys.Select(Function(x, i) New With {.Index = i, .Value = x}).
                   GroupBy(Function(x) x.Index \ chunkSize).
                   Select(Function(x) x.Select(Function(v) v.Value).ToList()).
                   ToList()
        End Function

    End Class
End Namespace
