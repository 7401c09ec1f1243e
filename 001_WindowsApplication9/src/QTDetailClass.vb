Public Class QTDetail
    Inherits QueryTable
    Public Sub New()
    End Sub
    Public Sub GetResultSet()
        sqlSelect = "SELECT 受注コード, 受注明細.商品コード, 商品名, 受注明細.単価, 数量" & _
                " FROM 商品 INNER JOIN 受注明細 ON 商品.商品コード = 受注明細.商品コード"
        GetResultSetProc()
        ' Attached after loading, so product-code edits trigger the lookup only once GetResultSet
        ' has run.
        AddHandler DataTable.ColumnChanging, AddressOf Column_Changing
    End Sub
    Private Sub Column_Changing(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs)
        ' Edits to other columns are ignored.
        If e.Column IsNot DataTable.Columns("商品コード") Then
            Exit Sub
        End If
        Dim objProductInfo As New QTProductInfo
        objProductInfo.Name = "productinfo"
        ' Shares the detail query's connection and dataset.
        objProductInfo.Connection = Connection
        objProductInfo.DataSet = DataSet
        ' CLng throws on a non-numeric code; code 12 gives the filter "商品コード = 12".
        objProductInfo.Where = "商品コード = " & CStr(CLng(e.ProposedValue))
        objProductInfo.GetResultSet()
        ' Rows(0) assumes the code matches a product; with no match this throws.
        e.Row("商品名") = objProductInfo.DataTable.Rows(0)("商品名")
        e.Row("単価") = objProductInfo.DataTable.Rows(0)("単価")
    End Sub
    ''' <summary>
    ''' Same lookup as the handler, but for an existing row, using its stored product code.
    ''' </summary>
    Public Sub GetProductInfo(ByVal RowNumber As Integer)
        Dim objProductInfo As New QTProductInfo
        objProductInfo.Name = "Productinfo"
        objProductInfo.Connection = Connection
        objProductInfo.DataSet = DataSet
        objProductInfo.Where = "商品コード = " & CStr(CLng(DataTable.Rows(RowNumber)("商品コード")))
        objProductInfo.GetResultSet()
        DataTable.Rows(RowNumber)("商品名") = objProductInfo.DataTable.Rows(0)("商品名")
        DataTable.Rows(RowNumber)("単価") = objProductInfo.DataTable.Rows(0)("単価")
    End Sub
End Class
Public Class QTProductInfo : Inherits QueryTable
    Public Sub New()
    End Sub
    Public Sub GetResultSet()
        ' Unfiltered here; the QTDetail lookups set Where first to select one product.
        sqlSelect = "SELECT 商品コード, 商品名, 単価 FROM 商品"
        GetResultSetProc()
    End Sub
End Class
