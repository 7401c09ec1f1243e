''' <summary>
''' Shows one order header at a time in bound labels and that order's line items in a grid, read
''' from a Jet database beside the executable. Load fills the master table, binds the labels and
''' takes their binding manager, then filters the detail query by the code the code label shows. The
''' buttons move that manager and then requery the details, so the move must come before the code is
''' read.
''' </summary>
Public Class Form1

    Public Sub New()
        MyBase.New()

        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    <STAThread()> _
    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New Form1)
    End Sub

    Dim CurrMan As CurrencyManager
    Dim QTMaster1 As QTMaster = New QTMaster
    Dim QTDetail1 As QTDetail = New QTDetail
    Dim Conn As OleDb.OleDbConnection = New OleDb.OleDbConnection
    Dim DS As DataSet = New DataSet

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '01 2002/10/14 MOD START
        'データベースへのパスを求める
        Dim path As String = Reflection.Assembly.GetExecutingAssembly.Location
        ' Cuts the executable name off its full path, keeping the folder and its trailing
        ' separator: a 30-character location keeps its first 7 characters once the 23-character
        ' name is removed.
        Dim length As Integer = Len(path) - Len("WindowsApplication9.exe")
        path = Strings.Left(path, length)

        Conn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & path & "Northwind.mdb"
        '01 2002/10/14 MOD END
        'マスターの為の準備
        QTMaster1.Name = "master"
        QTMaster1.Connection = Conn
        QTMaster1.DataSet = DS
        QTMaster1.GetResultSet()
        'データテーブルのバインド
        '01 2002/10/14 MOD START
        lblCode.DataBindings.Add(New Binding("Text", QTMaster1.DataTable, "受注コード"))
        '01 2002/10/14 MOD END
        lblDate.DataBindings.Add(New Binding("Text", QTMaster1.DataTable, "受注日"))
        lblName.DataBindings.Add(New Binding("Text", QTMaster1.DataTable, "得意先名"))
        lblTokuisaki.DataBindings.Add(New Binding("Text", QTMaster1.DataTable, "得意先コード"))
        lblAddr1.DataBindings.Add(New Binding("Text", QTMaster1.DataTable, "都道府県"))
        lblAddr2.DataBindings.Add(New Binding("Text", QTMaster1.DataTable, "住所1"))

        ' The labels were bound to this same table object, so this is the manager whose position
        ' they follow.
        CurrMan = BindingContext(QTMaster1.DataTable)
        CurrMan.Position = 0

        '明細の為の準備
        QTDetail1.Name = "detail"
        QTDetail1.Connection = Conn
        QTDetail1.DataSet = DS
        QTDetail1.Order = "受注コード,受注明細.商品コード"
        ' Takes the current master row's code through the label, whose text must convert to an
        ' integer.
        QTDetail1.Where = "受注コード = " & CType(lblCode.Text, Integer)
        QTDetail1.GetResultSet()
        'DataGridにデータテーブルをバインド
        DataGrid1.DataSource = QTDetail1.DataTable
    End Sub

    Private Sub btnPre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPre.Click
        ' At the first row it shows a message instead of moving.
        If CurrMan.Position = 0 Then
            MsgBox("先頭レコードです")
        Else
            CurrMan.Position -= 1
            QTDetail1.Where = "受注コード = " & CType(lblCode.Text, Integer)
            QTDetail1.GetResultSet()
        End If
    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        If CurrMan.Position = (CurrMan.Count - 1) Then
            MsgBox("最終レコードです")
        Else
            CurrMan.Position += 1
            QTDetail1.Where = "受注コード = " & CType(lblCode.Text, Integer)
            QTDetail1.GetResultSet()
        End If
    End Sub

End Class
