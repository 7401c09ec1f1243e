''' <summary>
''' Fills product code, name and unit price rows, filtered by Where.
''' </summary>
Public Class QTProductInfo
    Inherits QueryTable

    Public Sub New()
    End Sub

    'データの取得
    Public Sub GetResultSet()
        sqlSelect = "SELECT 商品コード, 商品名, 単価 FROM 商品"
        GetResultSetProc()
    End Sub

End Class
