''' <summary>
''' Drives Form1 through its controls to check order browsing and product lookup on order lines.
''' Tests start a shown form with Started, read labels and the DataGrid1 table by control name, and
''' press buttons through Click, which captures any message box the press opens. AssertFirstOrder
''' and AssertSecondOrder hold the expected header and lines of the first two orders for the
''' navigation tests.
''' </summary>
Public Class Form1Tests

    Private Shared Function Text(ByVal form As Form, ByVal name As String) As String
        Return form.Controls.Find(name, True)(0).Text
    End Function

    Private Shared Function Lines(ByVal form As Form) As DataTable
        Return CType(form.Controls.Find("DataGrid1", True)(0), DataGrid).DataSource
    End Function

    ' Clicks the button and returns the text of the MsgBox that the click opens, closing it, or
    ' Nothing when none opens.
    Private Shared Function Click(ByVal form As Form, ByVal name As String) As String
        Dim message As String = Nothing
        ' The timer ticks while the modal MsgBox runs its message loop, so the handler can read
        ' and close the box before PerformClick returns.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                ' OpenForms is copied because closing a box changes it mid-loop; any form other
                ' than the tested one is taken as the box.
                For Each box As Form In New ArrayList(Application.OpenForms)
                    If box IsNot form Then
                        message = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)
                        box.Close()
                    End If
                Next
            End Sub
        timer.Start()
        CType(form.Controls.Find(name, True)(0), Button).PerformClick()
        timer.Dispose()
        Return message
    End Function

    Private Shared Function Started() As Form1
        Dim form As New Form1
        form.Show()
        Assert.False(form.IsDisposed)
        Return form
    End Function

    Private Shared Sub AssertFirstOrder(ByVal form As Form1)
        Assert.Equal("10248", Text(form, "lblCode"))
        Assert.Equal(#10/1/2002#, CDate(Text(form, "lblDate")))
        Assert.Equal("山田商事", Text(form, "lblName"))
        Assert.Equal("1", Text(form, "lblTokuisaki"))
        Assert.Equal("東京都", Text(form, "lblAddr1"))
        Assert.Equal("千代田区丸の内1-1-1", Text(form, "lblAddr2"))
        Dim table As DataTable = Lines(form)
        Assert.Equal(2, table.Rows.Count)
        Assert.Equal(New Object() {10248, 1, "りんご", 100D, 10}, table.Rows(0).ItemArray)
        Assert.Equal(New Object() {10248, 3, "ぶどう", 450D, 2}, table.Rows(1).ItemArray)
    End Sub

    Private Shared Sub AssertSecondOrder(ByVal form As Form1)
        Assert.Equal("10249", Text(form, "lblCode"))
        Assert.Equal("鈴木物産", Text(form, "lblName"))
        Assert.Equal("大阪府", Text(form, "lblAddr1"))
        Assert.Single(Lines(form).Rows)
        Assert.Equal(New Object() {10249, 4, "もも", 300D, 3}, Lines(form).Rows(0).ItemArray)
    End Sub

    <Fact>
    Public Sub Start_ShowsFirstOrderWithItsLines()
        Using form As Form1 = Started()
            AssertFirstOrder(form)
        End Using
    End Sub

    <Fact>
    Public Sub Next_MovesToNextOrder_AndStaysOnLast()
        Using form As Form1 = Started()
            ' The second click reaches the last order, so the third only shows a message and stays
            ' on 10250.
            Assert.Null(Click(form, "btnNext"))
            AssertSecondOrder(form)
            Assert.Null(Click(form, "btnNext"))
            Assert.Equal("最終レコードです", Click(form, "btnNext"))
            Assert.Equal("10250", Text(form, "lblCode"))
            Assert.Equal(2, Lines(form).Rows.Count)
            Assert.Equal(10250, Lines(form).Rows(1)("受注コード"))
        End Using
    End Sub

    <Fact>
    Public Sub Pre_MovesBack_AndStaysOnFirst()
        Using form As Form1 = Started()
            ' At the first record, Previous shows a message and keeps the first order.
            Assert.Equal("先頭レコードです", Click(form, "btnPre"))
            AssertFirstOrder(form)
            Click(form, "btnNext")
            Click(form, "btnNext")
            Assert.Null(Click(form, "btnPre"))
            AssertSecondOrder(form)
        End Using
    End Sub

    <Fact>
    Public Sub ProductCode_FillsNameAndPrice()
        Using form As Form1 = Started()
            Dim table As DataTable = Lines(form)
            ' A new product code fills that line's name and price; the quantity 10 is kept.
            table.Rows(0)("商品コード") = 4
            Assert.Equal(New Object() {10248, 4, "もも", 300D, 10}, table.Rows(0).ItemArray)
            ' QTDetail1 is private, so reflection fetches it to call GetProductInfo directly for
            ' row index 1.
            Dim detail As QTDetail = GetType(Form1).GetField("QTDetail1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form)
            ' Overwriting the price with 1 and rerunning the lookup restores the price 450 of
            ' product 3.
            table.Rows(1)("単価") = 1D
            detail.GetProductInfo(1)
            Assert.Equal(New Object() {10248, 3, "ぶどう", 450D, 2}, table.Rows(1).ItemArray)
        End Using
    End Sub

    <Fact>
    Public Sub ProductLookup_OnlyForAKnownProductCode()
        Using form As Form1 = Started()
            Dim row As DataRow = Lines(form).Rows(0)
            ' Changing only the quantity leaves name and price as they were.
            row("数量") = 5
            Assert.Equal(New Object() {10248, 1, "りんご", 100D, 5}, row.ItemArray)
            ' Code 99 and a non-numeric code both throw, and the last assert shows the row keeps
            ' its earlier values.
            Assert.Throws(Of IndexOutOfRangeException)(Sub() row("商品コード") = 99)
            Assert.Throws(Of InvalidCastException)(Sub() row("商品コード") = "abc")
            Assert.Equal(New Object() {10248, 1, "りんご", 100D, 5}, row.ItemArray)
        End Using
    End Sub

End Class
