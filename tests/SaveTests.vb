''' <summary>確認寫入: the grid file, po_h/po_i per batch, ProdH/ProdI on confirmation.</summary>
Public Class SaveTests
    Inherits FormTest


    Private Function Save(ByVal ParamArray answers() As Action(Of Form)) As List(Of String)
        Return WithDialogs(Sub() Raise(Form.cmdSaveOrder, "OnClick"), answers)
    End Function

    <Fact>
    Public Sub Save_WritesTheGridFile_AnOrderPerBatch_AndProductionOnYes()
        Open()
        ' The file is deleted first, so its content must come from this save.
        File.Delete(Path.Combine(DatFolder, Day1 & "S001.txt"))
        TypeCell(RowOf("紅豆麵包"), 11, "4")
        TypeCell(RowOf("起司蛋糕"), 11, "2")
        TypeCell(RowOf("紅豆麵包"), 12, "3")
        ' Answering Yes writes ProdH and ProdI.
        Assert.Equal({"是否要自動將生產計劃/訂貨量寫入" & Tomorrow & "的生產資料內"}, Save(Yes))
        Assert.Equal("已存檔", Form.lblMsg.Text)
        Assert.Contains(",紅豆麵包,", File.ReadAllText(Path.Combine(DatFolder, Day1 & "S001.txt")))
        ' There is one po_h row for each batch, and ShipTime is taken from the batch time.
        Assert.Equal({$"{Day1}S-1|{Tomorrow}|{TodayText}|07:00|SO|SO|001", $"{Day1}S-2|{Tomorrow}|{TodayText}|11:00|SO|SO|001"},
                     Rows("SELECT OrderNo, ShipDate, OrderDate, ShipTime, OrderType, PayType, StoreID FROM po_h ORDER BY OrderNo"))
        ' ListNo counts within each order. Amt = Qty × Price: 4 × 25 = 100, 2 × 60 = 120, 3 × 25 =
        ' 75.
        Assert.Equal({$"{Day1}S-1|1|紅豆麵包|4|25|100", $"{Day1}S-1|2|起司蛋糕|2|60|120", $"{Day1}S-2|1|紅豆麵包|3|25|75"},
                     Rows("SELECT OrderNo, ListNo, ItemName, Qty, Price, Amt FROM po_i ORDER BY OrderNo, ListNo"))
        ' ProdID is "P" + Day1 + "S" + the two-digit batch number.
        Assert.Equal({$"P{Day1}S01|{Tomorrow}|07:00", $"P{Day1}S02|{Tomorrow}|11:00"},
                     Rows("SELECT ProdID, OPDate, ProdTime FROM ProdH ORDER BY ProdID"))
        Assert.Equal({$"P{Day1}S01|紅豆麵包|4|100|1", $"P{Day1}S01|起司蛋糕|2|120|1", $"P{Day1}S02|紅豆麵包|3|75|1"},
                     Rows("SELECT ProdID, ItemName, Qty, Amt, PriceType FROM ProdI WHERE ProdID LIKE 'P2%' ORDER BY ProdID, ListNo"))
        Reopen()
        Dim r = RowOf("紅豆麵包")
        ' After a restart, 4 + 3 gives a total of 7.
        Assert.Equal({"7", "4", "3"}, {CStr(Form.fgOrder(r, 10)), CStr(Form.fgOrder(r, 11)), CStr(Form.fgOrder(r, 12))})
        NoErrorLogged()
    End Sub

    <Fact>
    Public Sub Save_ReplacesTheDatesOrders_AnEmptyBatchWritesNothing_NoWritesNoProduction()
        Dim other = Format(Today.AddDays(2), "yyMMdd") & "S-1"
        Open($"INSERT INTO po_h (OrderNo, ShipDate, OrderType, PayType) VALUES ('{Day1}S-1', '{Tomorrow}', 'SO', 'SO'), " &
             $"('{Day1}S-2', '{Tomorrow}', 'SO', 'SO'), ('{other}', '{Format(Today.AddDays(2), "yyyy-MM-dd")}', 'SO', 'SO');" &
             $"INSERT INTO po_i (OrderNo, ItemName, Qty) VALUES ('{Day1}S-1', '奶茶', 9), ('{Day1}S-2', '奶茶', 1), ('{other}', '奶茶', 5);")
        ' Zeroing 奶茶's only batch 2 quantity leaves that batch empty.
        TypeCell(RowOf("奶茶"), 12, "0")
        TypeCell(RowOf("紅豆麵包"), 11, "2")
        ' Both dialogs are cancelled. The first reports the empty batch, and the cancelled
        ' question means no production is written.
        Assert.Equal({"本批次未訂貨:-2", "是否要自動將生產計劃/訂貨量寫入" & Tomorrow & "的生產資料內"}, Save())
        ' The date's S-2 order is removed. The other date's order stays.
        Assert.Equal({$"{Day1}S-1", other}, Rows("SELECT OrderNo FROM po_h ORDER BY OrderNo"))
        ' S-1 is rewritten from the grid, with the typed 2 and the 9 loaded for 奶茶. The other
        ' date's row keeps its empty ListNo.
        Assert.Equal({$"{Day1}S-1|1|紅豆麵包|2", $"{Day1}S-1|2|奶茶|9", $"{other}||奶茶|5"},
                     Rows("SELECT OrderNo, ListNo, ItemName, Qty FROM po_i ORDER BY OrderNo, ListNo"))
        Assert.Empty(Rows("SELECT * FROM ProdH"))
        NoErrorLogged()
    End Sub

    <Fact>
    Public Sub Save_RefusesABadDate_ADateNotAfterTheBusinessDay_AndAClockPastLastPOTime()
        ' A LastPOTime of 23:59 keeps the clock check from refusing the saves that come before the
        ' change.
        Open("INSERT INTO SysParam VALUES ('LastPOTime', '23:59');")
        TypeCell(RowOf("紅豆麵包"), 11, "2")
        Form.txtOrderDate.Text = "2026-13-45"
        Assert.Empty(Save())
        Assert.Equal("日期格式錯誤", Form.lblMsg.Text)
        Form.txtOrderDate.Text = TodayText
        ' Today is not after the business day.
        Assert.Equal({"訂貨日期要大於營業日"}, Save())
        Assert.Empty(Rows("SELECT * FROM po_h"))
        Form.txtOrderDate.Text = Tomorrow
        Assert.True(Form.cmdSaveOrder.Enabled)
        Save()
        Assert.Equal({$"{Day1}S-1"}, Rows("SELECT OrderNo FROM po_h"))

        ' 00:00 puts any clock time past the limit. Reopen makes the form read the new value.
        goFC.SetParamValue("LastPOTime", "00:00")
        Reopen()
        TypeCell(RowOf("紅豆麵包"), 11, "2")
        ' Two days ahead passes the date check, so only the time check can refuse.
        Form.txtOrderDate.Text = Format(Today.AddDays(2), "yyyy-MM-dd")
        Assert.Equal({"訂貨時間不能超過:最後訂購時間:00:00"}, Save())
        Assert.Equal({$"{Day1}S-1"}, Rows("SELECT OrderNo FROM po_h"))
        NoErrorLogged()
    End Sub

    <Fact>
    Public Sub Save_StopsWhenTheGridFileCannotBeWritten()
        Open()
        TypeCell(RowOf("紅豆麵包"), 11, "2")
        ' Deleting DAT makes the grid file unwritable. The test then expects no message, no
        ' orders, an enabled button and an error log entry.
        Directory.Delete(DatFolder, True)
        Assert.Empty(Save())
        Assert.Equal("", Form.lblMsg.Text)
        Assert.Empty(Rows("SELECT * FROM po_h"))
        Assert.True(Form.cmdSaveOrder.Enabled)
        Assert.Contains("cmdSaveOrder_Click", File.ReadAllText(gERRFile))
    End Sub

End Class
