Imports System.Globalization
Imports MySql.Data.MySqlClient

Namespace POSInventoryPOROModule
    'One line of a document, or one cell of a batch's matrix with its receiving shop.
    Public Class DocDetail_Data
        Public MaterialID As Integer
        Public Amount As Decimal
        ''' <summary>
        ''' Always 0 for rows from LoadDocumentDetail, because its query selects a constant 0 in
        ''' this column.
        ''' </summary>
        Public ToShopID As Integer
    End Class

    Public Class Document_Data
        Public ShopID As Integer
        ''' <summary>
        ''' Loaders append to this list without clearing it, so loading the same document twice
        ''' repeats its lines and doubles every material's total in the stock check.
        ''' </summary>
        Public DocDetailData As New List(Of DocDetail_Data)
    End Class

    Public Class RequestAndPrepareBatch_Data
        Public PrepareMatrixBatchData As New List(Of DocDetail_Data)
    End Class

    Public Class MaterialTransferAndCurrentAmount_Data
        Public MaterialCode As String
        Public MaterialName As String
        Public TransferDisplayText As String
        Public CurrentStockDisplayText As String
    End Class

    Public Class POSInventoryPOROModule
        ''' <summary>
        ''' The caller supplies this connection already open. Every query runs on it, so each reader
        ''' must be disposed before the next command starts.
        ''' </summary>
        Private objCnn As MySqlConnection
        ''' <summary>
        ''' The shop whose stock the batch check reads. Batch data carries no shop of its own.
        ''' </summary>
        Private shopID As Integer

        Public Sub New(ByVal objDB As POSMySQL.POSControl.CDBUtil, ByVal objCnn As MySqlConnection, ByVal staffID As Integer, ByVal shopID As Integer, ByVal langID As Integer)
            Me.objCnn = objCnn
            Me.shopID = shopID
        End Sub

        ''' <summary>
        ''' Stores shopID on docData before loading so that
        ''' CheckMaterialInStockEnoughForTransferDocument later reads stock at that shop. Returns
        ''' False with msg set when the document has no lines.
        ''' </summary>
        Public Function LoadDocumentDetail(ByVal documentID As Integer, ByVal shopID As Integer, ByVal flag As Boolean, ByVal value1 As Integer, ByVal value2 As Integer, ByVal docData As Document_Data, ByRef msg As String) As Boolean
            docData.ShopID = shopID
            Return LoadDetail("SELECT MaterialID, Amount, 0 FROM docdetail", documentID, shopID, docData.DocDetailData, msg)
        End Function

        ''' <summary>
        ''' Unlike LoadDocumentDetail, this records no shop. The batch stock check reads stock at
        ''' the shop given to the constructor.
        ''' </summary>
        Public Function RequestPrepareBatch_LoadDocumentBatchDetail(ByVal documentID As Integer, ByVal shopID As Integer, ByVal value1 As Integer, ByVal value2 As Integer, ByVal docBatchData As RequestAndPrepareBatch_Data, ByRef msg As String) As Boolean
            Return LoadDetail("SELECT MaterialID, Amount, ToShopID FROM requestpreparebatchdetail", documentID, shopID, docBatchData.PrepareMatrixBatchData, msg)
        End Function

        ''' <summary>
        ''' The WHERE clause is appended here, so each caller's SELECT must have no WHERE of its
        ''' own. It must return MaterialID, Amount and ToShopID in that order. The result counts
        ''' every row in the list, including any that were there before the call.
        ''' </summary>
        Private Function LoadDetail(ByVal sql As String, ByVal documentID As Integer, ByVal shopID As Integer, ByVal rows As List(Of DocDetail_Data), ByRef msg As String) As Boolean
            Using reader As MySqlDataReader = ExecuteReader(sql & " WHERE DocumentID=@p0 AND ShopID=@p1", documentID, shopID)
                While reader.Read()
                    ' The typed getters throw on a NULL column, so these three columns must never
                    ' be NULL.
                    rows.Add(New DocDetail_Data With {.MaterialID = reader.GetInt32(0), .Amount = reader.GetDecimal(1), .ToShopID = reader.GetInt32(2)})
                End While
            End Using
            ' On success msg is left as the caller passed it.
            If rows.Count = 0 Then msg = "Document " & documentID & " has no material."
            Return rows.Count > 0
        End Function

        Public Sub CheckMaterialInStockEnoughForTransferDocument(ByVal docData As Document_Data, ByVal listTransferData As List(Of MaterialTransferAndCurrentAmount_Data))
            CheckMaterialInStockEnough(docData.DocDetailData, docData.ShopID, listTransferData)
        End Sub

        Public Sub Batch_CheckMaterialInStockEnoughForPrepareDocumentBatch(ByVal prepareMatrixBatchData As List(Of DocDetail_Data), ByVal listTransferData As List(Of MaterialTransferAndCurrentAmount_Data))
            ' Checks the constructor's shop, not any shop stored on document data.
            CheckMaterialInStockEnough(prepareMatrixBatchData, shopID, listTransferData)
        End Sub

        'Adds each material whose current amount at the shop is less than its total amount, in the order the materials first appear.
        Private Sub CheckMaterialInStockEnough(ByVal rows As List(Of DocDetail_Data), ByVal stockShopID As Integer, ByVal listTransferData As List(Of MaterialTransferAndCurrentAmount_Data))
            ' Rows for one material are summed across receiving shops. For example, batch Flour
            ' rows of 600 and 500 give 1,100, which is short against a stock of 1,000.
            For Each material As IGrouping(Of Integer, DocDetail_Data) In rows.GroupBy(Function(row) row.MaterialID)
                Dim amount As Decimal = material.Sum(Function(row) row.Amount)
                ' IFNULL turns a missing stock row into 0, so any positive total is then short.
                ' The query uses @p1 twice but it is a single parameter. A material that is absent
                ' from materials reads no row and is skipped.
                Using reader As MySqlDataReader = ExecuteReader("SELECT MaterialCode, MaterialName, UnitName, IFNULL((SELECT CurrentAmount FROM materialcurrentstock WHERE ShopID=@p0 AND MaterialID=@p1), 0) FROM materials WHERE MaterialID=@p1", stockShopID, material.Key)
                    ' Strictly less, so a stock exactly equal to the total counts as enough.
                    If reader.Read() AndAlso reader.GetDecimal(3) < amount Then
                        listTransferData.Add(New MaterialTransferAndCurrentAmount_Data With {.MaterialCode = reader.GetString(0), .MaterialName = reader.GetString(1),
                            .TransferDisplayText = DisplayText(amount, reader.GetString(2)), .CurrentStockDisplayText = DisplayText(reader.GetDecimal(3), reader.GetString(2))})
                    End If
                End Using
            Next
        End Sub

        Private Function DisplayText(ByVal amount As Decimal, ByVal unitName As String) As String
            ' The invariant culture fixes comma grouping and a dot decimal whatever the server
            ' culture is, e.g. 1050.5 and "kg" give "1,050.50 kg".
            Return amount.ToString("#,##0.00", CultureInfo.InvariantCulture) & " " & unitName
        End Function

        Private Function ExecuteReader(ByVal sql As String, ByVal ParamArray values() As Integer) As MySqlDataReader
            Dim cmd As New MySqlCommand(sql, objCnn)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Return cmd.ExecuteReader()
        End Function
    End Class
End Namespace
