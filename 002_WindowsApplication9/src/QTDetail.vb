' Loads order line items joined with product names, filtered and sorted as the caller sets. It
' also keeps a grid-edited row consistent with the product table: when the row's product code
' changes, a new product query fills the shared data set, and that product's name and unit price
' are copied into the row.
Imports System.Data
Public Class QTDetail
    Inherits QueryTable

    Public Sub New()
    End Sub

    'データの取得
    Public Sub GetResultSet()
        sqlSelect = "SELECT 受注コード, 受注明細.商品コード, 商品名, 受注明細.単価, 数量 FROM 商品 INNER JOIN 受注明細 ON 商品.商品コード = 受注明細.商品コード"
        GetResultSetProc()
        ' This must follow the fill, because the table object is only assigned there.
        AddHandler DataTable.ColumnChanging, AddressOf Column_Changing
    End Sub

    'DataColumn の変更時に発生するイベントのイベントハンドラ
    Private Sub Column_Changing(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs)
        '列が商品コードの時
        If e.Column Is DataTable.Columns("商品コード") Then
            Dim qt As QTProductInfo = New QTProductInfo
            ' Every lookup reuses the "productinfo" table in the shared DataSet, replacing the
            ' previous lookup's rows.
            qt.Name = "productinfo"
            qt.Connection = Connection
            qt.DataSet = DataSet
            ' Uses the proposed value because the column still holds the old code while the event
            ' runs; a matching product row must exist.
            qt.Where = "商品コード = " & CInt(e.ProposedValue)
            qt.GetResultSet()
            e.Row("商品名") = qt.DataTable.Rows(0).Item("商品名")
            e.Row("単価") = qt.DataTable.Rows(0).Item("単価")
        End If
    End Sub

    '商品情報を取得するモジュール
    Public Sub GetProductInfo(ByVal RowNumber As Integer)
        Dim qt As QTProductInfo = New QTProductInfo
        qt.Name = "productinfo"
        qt.Connection = Connection
        qt.DataSet = DataSet
        qt.Where = "商品コード = " & DataTable.Rows(RowNumber).Item("商品コード")
        qt.GetResultSet()
        DataTable.Rows(RowNumber).Item("商品名") = qt.DataTable.Rows(0).Item("商品名")
        DataTable.Rows(RowNumber).Item("単価") = qt.DataTable.Rows(0).Item("単価")
    End Sub
End Class
