''' <summary>七日內訂貨記錄: an item's orders over the seven days from the order date.</summary>
Public Class ShowOrderTests
    Inherits FormTest

    Private Function Show() As List(Of String)
        Return WithDialogs(Sub() Raise(Form.cmdShowOrder, "OnClick"))
    End Function

    <Fact>
    Public Sub ShowOrder_ListsADayLineWithEachBatchAndTheDayTotal()
        Dim d = Function(n As Integer) Today.AddDays(n)
        ' Each row's order number is yyMMdd + "S-" + batch, and its ShipDate is that day.
        Dim row = Function(n As Integer, batch As Integer, qty As Integer) _
            $"('{Format(d(n), "yyMMdd")}S-{batch}', '{Format(d(n), "yyyy-MM-dd")}', '紅豆麵包', {qty})"
        ' Rows are on days 1 (batches 1 and 2), 4 and 8. Day 8 falls outside the seven days.
        Open("INSERT INTO po_i (OrderNo, ShipDate, ItemName, Qty) VALUES " &
             String.Join(", ", row(1, 1, 3), row(1, 2, 2), row(4, 1, 5), row(8, 1, 9)) & ";")
        Form.fgOrder.Row = RowOf("紅豆麵包")
        ' Day 1 totals 3 + 2 = 5. Day 4 shows 0 for batch 2.
        Assert.Equal({String.Join(vbLf, "訂貨日期|07:00|11:00|日合計", CStr(d(1)) & "|3|2|5", CStr(d(4)) & "|5|0|5")}, Show())
        NoErrorLogged()
    End Sub

    <Fact>
    Public Sub ShowOrder_WantsAnItem_OrdersInTheSevenDays_AndAnOrderDate()
        Open()
        ' A type header is not an item, so it is refused.
        Form.fgOrder.Row = RowOf("麵包")
        Assert.Empty(Show())
        Assert.Equal("請選擇品項", Form.lblMsg.Text)
        Form.fgOrder.Row = RowOf("奶茶")
        Show()
        Assert.Equal("七日內無訂貨記錄", Form.lblMsg.Text)
        ' An empty order date is refused before any lookup.
        Form.txtOrderDate.Text = ""
        Show()
        Assert.Equal("請輸入訂貨日期", Form.lblMsg.Text)
        NoErrorLogged()
    End Sub

End Class
