''' <summary>自動補貨: the first batch gets what stock-controlled (NAS) items lack.</summary>
Public Class AutoOrderTests
    Inherits FormTest

    ''' <summary>
    ''' A stock-controlled item's MenuItem row ends in a code such as NAS10 or NAS8. The test
    ''' expects the click to write column 11 of those rows only, leaving values typed into other
    ''' rows as they are.
    ''' </summary>
    <Fact>
    Public Sub AutoOrder_FillsTheFirstBatchWithTheTargetLessTheProjectedStock()
        Dim yesterday = Format(Today.AddDays(-1), "yyyy-MM-dd")
        ' Clearing ProdI and orderi leaves only these rows for the projection. They mix price
        ' types, DelMark letters, a NULL date and yesterday's date, so the expected 5 for 菠蘿麵包
        ' depends on which of them the form counts.
        Open("DELETE FROM ProdI; DELETE FROM orderi;" &
             "INSERT INTO MenuItem VALUES (2, 3, '布丁', 20, 'B', '1', 'C003', 'NAS10'), (2, 4, '可頌', 20, 'B', '1', 'C004', 'NAS8');" &
             $"INSERT INTO PRODRPT VALUES ('{yesterday}', 1, '菠蘿麵包', 50), ('{yesterday}', 2, '布丁', 30);" &
             $"INSERT INTO ProdI (OPDate, ItemName, PriceType, Remark, Qty) VALUES ('{TodayText}', '菠蘿麵包', '1', '', 10), " &
             $"('{TodayText}', '菠蘿麵包', '2', '', 5), ('{TodayText}', '菠蘿麵包', '3', '', 20), ('{TodayText}', '可頌', '3', '', 20);" &
             $"INSERT INTO orderi (OPDate, TypeNo, ItemName, Qty, DelMark) VALUES ('{TodayText}', 1, '菠蘿麵包', 3, 'T'), " &
             $"('{TodayText}', 1, '菠蘿麵包', 2, 'S'), ('{TodayText}', 1, '菠蘿麵包', 1, 'F'), (NULL, 1, '菠蘿麵包', 4, 'X'), " &
             $"('{yesterday}', 1, '菠蘿麵包', 30, 'S');")
        TypeCell(RowOf("布丁"), 11, "7")
        TypeCell(RowOf("紅豆麵包"), 11, "2")
        Raise(Form.cmdAutoOrder, "OnClick")
        Dim fg = Form.fgOrder
        ' 可頌 has no PRODRPT row and is expected to get 8, the figure after NAS, even with a ProdI
        ' row of 20 at PriceType 3. 起司蛋糕 is left blank.
        Assert.Equal({"5", "7", "8", "2", ""},
                     {"菠蘿麵包", "布丁", "可頌", "紅豆麵包", "起司蛋糕"}.Select(Function(n) CStr(fg(RowOf(n), 11))).ToArray())
        NoErrorLogged()
    End Sub

    ''' <summary>
    ''' With BatchCount set to 0 the grid has no batch column to fill, and the click only shows a
    ''' message.
    ''' </summary>
    <Fact>
    Public Sub AutoOrder_WithNoBatchColumnSaysSo()
        Open("INSERT INTO SysParam VALUES ('BatchCount', '0');")
        Raise(Form.cmdAutoOrder, "OnClick")
        Assert.Equal("未設定訂貨批次", Form.lblMsg.Text)
        NoErrorLogged()
    End Sub

End Class
