''' <summary>
''' Fills order headers joined with the customer's name, prefecture and first address line.
''' </summary>
Public Class QTMaster
    Inherits QueryTable

    Public Sub New()
    End Sub

    'データの取得
    Public Sub GetResultSet()
        sqlSelect = "SELECT 受注コード, 受注.得意先コード, 受注日, 得意先名, 都道府県, 住所1 FROM 得意先 INNER JOIN 受注 ON 得意先.得意先コード = 受注.得意先コード"
        GetResultSetProc()
    End Sub

End Class
