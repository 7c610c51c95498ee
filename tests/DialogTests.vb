''' <summary>The keypad and date dialogs and the jobs that use them.</summary>
Public Class DialogTests
    Inherits FormTest

    <Fact>
    Public Sub ClickingABatchCell_AsksTheKeypad_OKSetsItAndTheTotal_CancelAndHeadersChangeNothing()
        Open()
        Dim fg = Form.fgOrder
        Dim r = RowOf("紅豆麵包")
        ' The click acts on the current cell, so row and column are set first. Column 12 is the
        ' second batch and column 10 is the row total.
        fg.Row = r : fg.Col = 12
        ' The keypad is answered with 6. The total becomes 6 because the row had no other
        ' quantity.
        Assert.Equal({"輸入訂貨數量"}, WithDialogs(Sub() Raise(fg, "OnClick"), Typed("6")))
        Assert.Equal({"6", "6"}, {CStr(fg(r, 12)), CStr(fg(r, 10))})
        ' No answer is given, so the keypad is cancelled and the cell keeps 6.
        WithDialogs(Sub() Raise(fg, "OnClick"))
        Assert.Equal("6", CStr(fg(r, 12)))
        ' RowOf also finds type header rows, which have RowData "T". Clicking one of these opens
        ' no dialog.
        fg.Row = RowOf("麵包")
        Assert.Empty(WithDialogs(Sub() Raise(fg, "OnClick")))
        NoErrorLogged()
    End Sub

    <Fact>
    Public Sub SetTime_CaptionsTheBatchAndKeepsItInXxCode_RefusesBadTimes()
        ' With three batches, columns 11 to 13 are batch columns, so column 13 is batch 3.
        Open("INSERT INTO SysParam VALUES ('BatchCount', '3');")
        Dim fg = Form.fgOrder
        Dim setTime = Sub(text As String) WithDialogs(Sub() Raise(Form.cmdSetTime, "OnClick"), Typed(text))
        fg.Col = 13
        setTime("0930")
        Assert.Equal("09:30", CStr(fg(0, 13)))
        ' The time is kept in xxCode under CodeType ProdTime, with the batch number as its Code.
        Assert.Equal({"3|09:30"}, Rows("SELECT Code, Dscp FROM xxCode WHERE CodeType = 'ProdTime' AND Code = '3'"))
        ' Each bad input is refused: too few digits, hour 25, minute 60, and a non-digit.
        For Each bad In {"093", "2500", "0960", "09x0"}
            setTime(bad)
        Next
        Assert.Equal("09:30", CStr(fg(0, 13)))
        setTime("1415")
        Assert.Equal({"3|14:15"}, Rows("SELECT Code, Dscp FROM xxCode WHERE CodeType = 'ProdTime' AND Code = '3'"))
        ' Column 10 is the total, not a batch, so no keypad opens.
        fg.Col = 10
        Assert.Empty(WithDialogs(Sub() Raise(Form.cmdSetTime, "OnClick")))
        ' After a restart the caption is read back from xxCode.
        Reopen()
        Assert.Equal("14:15", CStr(Form.fgOrder(0, 13)))
        NoErrorLogged()
    End Sub

    <Fact>
    Public Sub CopyOrder_LoadsThePickedDatesOrder_CancelLoadsNothing()
        Dim day = Today.AddDays(-3)
        ' The S-2 suffix marks a batch 2 order, so the copied 8 is expected in column 12.
        Dim no = Format(day, "yyMMdd") & "S-2"
        Open($"INSERT INTO po_h (OrderNo, ShipDate, OrderType, PayType) VALUES ('{no}', '{Format(day, "yyyy-MM-dd")}', 'SO', 'SO');" &
             $"INSERT INTO po_i (OrderNo, ItemName, Qty) VALUES ('{no}', '奶茶', 8);")
        TypeCell(RowOf("紅豆麵包"), 11, "1")
        ' Cancelling the date dialog leaves the grid as it was, with the typed 1 still there.
        WithDialogs(Sub() Raise(Form.cmdCopyOrder, "OnClick"))
        Assert.Equal("1", CStr(Form.fgOrder(RowOf("紅豆麵包"), 11)))
        WithDialogs(Sub() Raise(Form.cmdCopyOrder, "OnClick"), Picked(day))
        Dim r = RowOf("奶茶")
        ' Copying clears earlier entries, such as the 1 typed for 紅豆麵包, and leaves the order date
        ' unchanged.
        Assert.Equal({"8", "8", ""}, {CStr(Form.fgOrder(r, 12)), CStr(Form.fgOrder(r, 10)), CStr(Form.fgOrder(RowOf("紅豆麵包"), 11))})
        Assert.Equal(Tomorrow, Form.txtOrderDate.Text)
        NoErrorLogged()
    End Sub

    <Fact>
    Public Sub DoubleClickingTheDates_PutsThePickedDate_CancelLeavesIt()
        Open()
        WithDialogs(Sub() Raise(Form.txtOrderDate, "OnDoubleClick"), Picked(#1/5/2027#))
        WithDialogs(Sub() Raise(Form.txtQryDate, "OnDoubleClick"), Picked(#1/6/2027#))
        ' This third dialog is cancelled, so the query date keeps the date picked before it.
        WithDialogs(Sub() Raise(Form.txtQryDate, "OnDoubleClick"))
        Assert.Equal({"2027-01-05", "2027-01-06"}, {Form.txtOrderDate.Text, Form.txtQryDate.Text})
        NoErrorLogged()
    End Sub

    <Fact>
    Public Sub BatchCount_StoresANumberAndEndsTheProgram_NextStartHasThatManyBatches()
        Open()
        ' The step ends the program, so it runs in a child process. The output has the message and
        ' then "exit 0", with no "still running", so the program ended during the step.
        Assert.Equal("修改次數後,程式需重新啟動" & vbLf & "exit 0", ChildProcess.RunChild("batch", "3"))
        Assert.Equal({"3"}, Rows("SELECT ParamValue FROM SysParam WHERE ParamName = 'BatchCount'"))
        Reopen()
        ' Three batches give 14 columns, so columns 11 to 13 are the batches.
        Assert.Equal(14, Form.fgOrder.Cols)
    End Sub

    <Fact>
    Public Sub BatchCount_RefusesZero()
        Open()
        ' The keypad caption is empty. Entering 0 brings up a second message, which is answered
        ' OK.
        Assert.Equal({"", "輸入錯誤"}, WithDialogs(Sub() Raise(Form.txtBatchCount, "OnDoubleClick"), Typed("0"), OK))
        Assert.Empty(Rows("SELECT * FROM SysParam WHERE ParamName = 'BatchCount'"))
        NoErrorLogged()
    End Sub

End Class
