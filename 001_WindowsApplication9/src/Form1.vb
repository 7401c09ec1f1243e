Imports System.Data.OleDb

Public MustInherit Class QueryTable
    Public Name As String
    Public Connection As OleDbConnection
    Public Order As String, Where As String
    Public DataTable As DataTable, DataSet As DataSet
    Protected sqlSelect As String = ""

    Protected Sub GetResultSetProc()
        ' Clauses are appended onto sqlSelect, so it must hold a fresh base query before every
        ' call; QTMaster resets it each time, which keeps repeated calls from stacking WHERE or
        ' ORDER BY.
        If Trim(Where) <> "" Then sqlSelect = sqlSelect & " WHERE " & Trim(Where)
        If Trim(Order) <> "" Then sqlSelect = sqlSelect & " ORDER BY " & Trim(Order)

        Dim DataCommand As New OleDbCommand(sqlSelect, Connection)
        Dim DataAdapter As New OleDbDataAdapter

        DataAdapter.SelectCommand = DataCommand
        Dim dtTable As DataTable
        ' Fill adds rows to an existing table of the same name, so that table is emptied first to
        ' avoid duplicating rows on a reload.
        For Each dtTable In DataSet.Tables
            If dtTable.TableName = Name Then
                DataSet.Tables(Name).Clear()
                Exit For
            End If
        Next
        ' Fill opens and closes the connection itself when it is closed.
        DataAdapter.Fill(DataSet, Name)
        DataTable = DataSet.Tables(Name)
    End Sub
End Class

Public Class QTMaster
    Inherits QueryTable

    Public Sub New()
    End Sub

    Public Sub GetResultSet()
        ' Where and Order are set by the caller and are added by the base method, not here.
        sqlSelect = "SELECT 受注コード, 受注.得意先コード, 受注日, 得意先名, 都道府県, 住所1" & _
                    " FROM 得意先 INNER JOIN 受注" & _
                    " ON 得意先.得意先コード = 受注.得意先コード"
        GetResultSetProc()
    End Sub

End Class

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    <STAThread()> Public Shared Sub Main()
        Application.Run(New Form1)
    End Sub

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    Dim CurrMan As CurrencyManager
    Dim QTMaster1 As New QTMaster
    Dim DS As New DataSet
    Dim Conn As New OleDbConnection

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Conn.ConnectionString = GetConnStr()

        QTMaster1.Name = "master"
        QTMaster1.Connection = Conn
        ' Name, Connection and DataSet must all be set before GetResultSet runs.
        QTMaster1.DataSet = DS
        QTMaster1.GetResultSet()

        DataGrid1.DataSource = QTMaster1.DataTable
    End Sub

    Private Function GetConnStr() As String
        Dim FullPath As String = System.Reflection.Assembly.GetExecutingAssembly.Location
        ' The final 23 characters of the assembly path are dropped, and the database file name is
        ' appended directly.
        Dim n As Integer = Len(FullPath) - 23
        FullPath = Microsoft.VisualBasic.Left(FullPath, n)
        GetConnStr = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                     "Data Source=" & FullPath & "Northwind.mdb"
    End Function

End Class
