Imports POSMySQL.POSControl

Imports pRoMiSeLanguage.pRoMiSeLanguage
Imports pRoMiSeLanguage

Partial Class Inventory_MaterialInSockForTransfer
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Private objDB As New POSMySQL.POSControl.CDBUtil
    Private objCnn As New MySql.Data.MySqlClient.MySqlConnection
    ''' <summary>
    ''' Filled on each request in Page_Load: docData is used when Action is 1 and docBatchData when
    ''' Action is 2.
    ''' </summary>
    Private docData As POSInventoryPOROModule.Document_Data
    Private docBatchData As POSInventoryPOROModule.RequestAndPrepareBatch_Data
    Private objInv As POSInventoryPOROModule.POSInventoryPOROModule

    Private InvC As System.Globalization.CultureInfo = System.Globalization.CultureInfo.InvariantCulture
        'start language part-------***********-------


    Dim ListLangData As New List(Of Language_Data)
    ''' <summary>
    ''' Language used when the query string has no LangID; SetLanguage replaces it otherwise.
    ''' </summary>
    Dim LangID As Integer = 1

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The connection must exist before objInv is built below, because the module receives it;
        ' Page_Unload closes it.
        objCnn = objDB.EstablishConnection()
        Dim listTransferData As List(Of POSInventoryPOROModule.MaterialTransferAndCurrentAmount_Data)
        Dim msg As String = ""
        Dim tmpStringbuild As System.Text.StringBuilder
        Dim previousRowClass As Integer
        docData = New POSInventoryPOROModule.Document_Data
        docBatchData = New POSInventoryPOROModule.RequestAndPrepareBatch_Data
        objInv = New POSInventoryPOROModule.POSInventoryPOROModule(objDB, objCnn, CInt(Request.QueryString("StaffID")), CInt(Request.QueryString("DocumentShopID")), CInt(Request.QueryString("LangID")))
        listTransferData = New List(Of POSInventoryPOROModule.MaterialTransferAndCurrentAmount_Data)
        SetLanguage()
        previousRowClass = 0
        ' Action 1 checks stock for a transfer document, and Action 2 checks the prepare matrix of
        ' a request-and-prepare batch. Any other value leaves listTransferData empty, so no rows
        ' are written.
        If Request.QueryString("Action") = 1 Then
            ' The stock check runs only if the document loads. On failure, msg gets the error text
            ' but nothing displays it, and the table stays empty.
            If objInv.LoadDocumentDetail(CInt(Request.QueryString("DocumentID")), CInt(Request.QueryString("DocumentShopID")), False, 0, 0, docData, msg) = True Then
                objInv.CheckMaterialInStockEnoughForTransferDocument(docData, listTransferData)
            End If
        ElseIf Request.QueryString("Action") = 2 Then
            If objInv.RequestPrepareBatch_LoadDocumentBatchDetail(CInt(Request.QueryString("DocumentID")), CInt(Request.QueryString("DocumentShopID")), 0, 0, docBatchData, msg) = True Then
                objInv.Batch_CheckMaterialInStockEnoughForPrepareDocumentBatch(docBatchData.PrepareMatrixBatchData, listTransferData)
            End If
        End If

        tmpStringbuild = New System.Text.StringBuilder

        ' With no records, tr1 and resultRecord keep whatever text the markup gives them.
        If listTransferData.Count > 0 Then

            For i As Integer = 0 To listTransferData.Count - 1
                ' Row classes alternate starting with row1, so rows 1, 2 and 3 get row1, row0 and
                ' row1.
                If previousRowClass = 0 Then
                    tmpStringbuild.Append("<tr class=""row1"">")
                    previousRowClass = 1
                Else
                    tmpStringbuild.Append("<tr class=""row0"">")
                    previousRowClass = 0
                End If
                ' The first cell is a 1-based running number, so index 0 shows as 1.
                tmpStringbuild.Append("<td style=""text-align:center;"">" & CStr(i + 1) & "</td>")
                tmpStringbuild.Append(" <td style=""text-align:left;"">" & listTransferData.Item(i).MaterialCode & "</td>")
                tmpStringbuild.Append(" <td style=""text-align:left;"">" & listTransferData.Item(i).MaterialName & "</td>")
                tmpStringbuild.Append(" <td style=""text-align:left;"">" & listTransferData.Item(i).TransferDisplayText & "</td>")
                tmpStringbuild.Append(" <td style=""text-align:left;"">" & listTransferData.Item(i).CurrentStockDisplayText & "</td>")
                tmpStringbuild.Append("</tr>")
            Next
            ' All rows are built first and then assigned to tr1 in a single step.
            tr1.Text = tmpStringbuild.ToString
            resultRecord.Text = "Found " & CStr(listTransferData.Count) & "  record(s) "
        End If
    End Sub

    ''' <summary>
    ''' Loads header and message texts from Resources\Language02.xml under the application's
    ''' physical path. Any failure, such as a missing file or a list shorter than the positions
    ''' read, is swallowed, and the labels keep their markup text.
    ''' </summary>
    Sub SetLanguage()
        Try

            Dim Language_Filename As String
            Dim LanguageXML_FullPath As String

            Language_Filename = "Language02.xml"
            LanguageXML_FullPath = Request.PhysicalApplicationPath
            LanguageXML_FullPath &= "\Resources\"
            LanguageXML_FullPath &= Language_Filename

            If Request.QueryString("LangID") IsNot Nothing Then
                LangID = CInt(Request.QueryString("LangID"))
            End If

            ' Group 3 supplies the column headers by position, so entries 0, 1, 4 and 5 must
            ' exist; entries 2 and 3 are skipped.
            ListLangData = ListLangInfo(10004, 3, -1, LangID, LanguageXML_FullPath)
            lh1.Text = ListLangData(0).Lang
            lh2.Text = ListLangData(1).Lang
            lh3.Text = ListLangData(4).Lang 'shop stock
            lh4.Text = ListLangData(5).Lang 'current

            ' Group 2 is loaded separately for the result message at position 8.
            ListLangData = ListLangInfo(10004, 2, -1, LangID, LanguageXML_FullPath)
            msgResponse.Text = ListLangData(8).Lang 'result 

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Closes the connection that Page_Load opened, after the page has finished processing.
    ''' </summary>
    Protected Sub Page_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Unload
        objCnn.Close()
    End Sub

    
End Class
