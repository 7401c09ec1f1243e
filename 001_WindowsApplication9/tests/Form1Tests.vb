''' <summary>
''' Shows Form1 and checks that the table bound to DataGrid1 holds three orders, each joined with
''' its customer's name and address.
''' </summary>
Public Class Form1Tests

    <Fact>
    Public Sub Start_ListsEveryOrderWithItsCustomer()
        Using form As New Form1
            form.Show()
            Assert.False(form.IsDisposed)
            Dim table As DataTable = CType(form.Controls.Find("DataGrid1", True)(0), DataGrid).DataSource
            Assert.Equal(3, table.Rows.Count)
            ' Rows are found by order code through Select, so the grid's row order is not checked.
            Assert.Equal(New Object() {10248, 1, #10/1/2002#, "山田商事", "東京都", "千代田区丸の内1-1-1"}, table.Select("受注コード = 10248")(0).ItemArray)
            Assert.Equal(New Object() {10249, 2, #10/3/2002#, "鈴木物産", "大阪府", "大阪市北区梅田2-2-2"}, table.Select("受注コード = 10249")(0).ItemArray)
            Assert.Equal(New Object() {10250, 1, #10/7/2002#, "山田商事", "東京都", "千代田区丸の内1-1-1"}, table.Select("受注コード = 10250")(0).ItemArray)
        End Using
    End Sub

End Class
