' Base for the query classes: a subclass sets the statement text and calls the shared routine,
' which appends the Where and Order settings, fills a table called Name in the given data set and
' exposes it as DataTable. Because the statement is extended in place, each call needs freshly set
' text first.
Imports System.Data
Imports System.Data.OleDb

Public MustInherit Class QueryTable
    'データテーブル名
    Public Name As String

    'データベースコネクション
    Public Connection As OleDbConnection

    'コード順
    Public Order As String

    '検索条件
    Public Where As String

    'データテーブル
    Public DataTable As DataTable

    'データセット
    Public DataSet As DataSet

    '実行するＳＱＬステートメント
    Protected sqlSelect As String = ""

    'データの取得
    Protected Sub GetResultSetProc()
        '検索条件が指定されている時はそれを付加する
        If Trim(Where) <> "" Then
            sqlSelect &= " WHERE " & Trim(Where)
        End If

        'コード順
        If Trim(Order) <> "" Then
            sqlSelect &= " ORDER BY " & Trim(Order)
        End If

        'SelectCommand オピジェクトの作成
        Dim cmdSelect As OleDbCommand = New OleDbCommand(sqlSelect, Connection)
        'Data Adapter オブジェクトの作成
        Dim adpt As OleDbDataAdapter = New OleDbDataAdapter
        'SelectCommandプロパティに Selectコマンドをセット
        adpt.SelectCommand = cmdSelect

        'すでに同名のDataTableがあった場合クリア
        Dim table As DataTable

        ' Clearing an existing table with the same name makes Fill replace its rows instead of
        ' adding to them.
        For Each table In DataSet.Tables
            If table.TableName = Name Then
                DataSet.Tables(Name).Clear()
                Exit For
            End If
        Next

        'Fill メソッドで受け取りArray DataTable をセット
        adpt.Fill(DataSet, Name)
        DataTable = DataSet.Tables(Name)
    End Sub
End Class
