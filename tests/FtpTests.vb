Imports System.Net

''' <summary>FTP傳送總部 and FTP下載訂單, against Debian's pyftpdlib on a port of this machine.</summary>
Public Class FtpTests
    Inherits FormTest

    ''' <summary>
    ''' The pyftpdlib server process, killed in Dispose.
    ''' </summary>
    Private mServer As Process
    ''' <summary>
    ''' A new root for each test instance, so that tests never share uploaded files.
    ''' </summary>
    Private ReadOnly mRoot As String = Path.Combine(Path.GetTempPath(), "ap402ftp-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' Binding to port 0 makes the system choose a free port. The listener is then stopped so the
    ''' server can take that port.
    ''' </summary>
    Private Shared Function FreePort() As Integer
        Dim l As New Sockets.TcpListener(IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    ''' <summary>Orders for tomorrow in two batches, and the FTP settings pointing at pvPort.</summary>
    Private Sub OpenWithOrders(ByVal pvPort As Integer)
        Open($"INSERT INTO po_h (OrderNo, ShipDate, OrderType, PayType) VALUES ('{Day1}S-1', '{Tomorrow}', 'SO', 'SO'), ('{Day1}S-2', '{Tomorrow}', 'SO', 'SO');" &
             $"INSERT INTO po_i (OrderNo, ListNo, TypeNo, ItemName, Qty, Price, Amt) VALUES ('{Day1}S-1', 1, 1, '紅豆麵包', 4, 25, 100), ('{Day1}S-2', 1, 3, '奶茶', 2, 35, 70);")
        Setting("BKSENDBHQ", "FTP", "FtpHostIP", "127.0.0.1:" & pvPort)
        Setting("BKSENDBHQ", "FTP", "FtpUserName", "ap402")
        Setting("BKSENDBHQ", "FTP", "FtpPassword", "pw")
        ' "po" matches the subdirectory created under the server root in OpenWithServer.
        Setting("BKSENDBHQ", "FTP", "SendDir", "po")
    End Sub

    ''' <summary>Starts the stand-in HQ server on a free port, with the orders and settings.</summary>
    Private Sub OpenWithServer()
        ' The upload directory must exist before the server starts. With -d the server serves
        ' mRoot, and with -w it allows writes for user ap402.
        Directory.CreateDirectory(Path.Combine(mRoot, "po"))
        Dim port = FreePort()
        mServer = Process.Start(New ProcessStartInfo("/usr/bin/python3", $"-m pyftpdlib -i 127.0.0.1 -p {port} -u ap402 -P pw -w -d {mRoot}") With {.UseShellExecute = False})
        ' The loop waits up to about ten seconds, 100 tries with 100 ms between them, until the
        ' server accepts a connection.
        For i = 1 To 100
            Try
                Using c As New Sockets.TcpClient("127.0.0.1", port)
                End Using
                Exit For
            Catch
                Threading.Thread.Sleep(100)
            End Try
        Next
        OpenWithOrders(port)
    End Sub

    Private Function Send() As List(Of String)
        Return WithDialogs(Sub() Raise(Form.cmdSendBHQ, "OnClick"))
    End Function

    ''' <summary>
    ''' For batch 2 the name is "PO" + Day1 + "S-2_001.txt".
    ''' </summary>
    Private Function PoFile(ByVal pvBatch As Integer) As String
        Return $"PO{Day1}S-{pvBatch}_001.txt"
    End Function

    <Fact>
    Public Sub Send_PutsEachOrdersFileInDATAndOnTheServer()
        OpenWithServer()
        Assert.Equal({"PO檔傳送完成"}, Send())
        ' The label shows the last file uploaded, batch 2.
        Assert.Equal(PoFile(2) & ":上傳OK", Form.lblMsg.Text)
        For Each f In {PoFile(1), PoFile(2)}
            Assert.Equal(File.ReadAllText(Path.Combine(DatFolder, f)), File.ReadAllText(Path.Combine(mRoot, "po", f)))
        Next
        ' One line per po_i row: OrderNo, ListNo, TypeNo, ItemName, Qty, Price, Amt.
        Assert.Equal($"{Day1}S-1,1,1,紅豆麵包,4,25,100", File.ReadAllText(Path.Combine(mRoot, "po", PoFile(1))).Trim())
        Assert.True(Form.Enabled)
        ' The server has no "nodir" directory, so the first file fails and the one message names
        ' it.
        Setting("BKSENDBHQ", "FTP", "SendDir", "nodir")
        Assert.StartsWith("PO檔傳送失敗:" & PoFile(1) & ":", Assert.Single(Send()))
        NoErrorLogged()
    End Sub

    <Fact>
    Public Sub Load_BringsTheSentQuantitiesBack_NamesAFileNotOnTheServer()
        OpenWithServer()
        Send()
        ' Only batch 2's file is removed from the server, so loading brings back batch 1 and
        ' reports the missing file.
        File.Delete(Path.Combine(mRoot, "po", PoFile(2)))
        Raise(Form.cmdClear, "OnClick")
        Raise(Form.cmdFTPLoadOrder, "OnClick")
        Dim fg = Form.fgOrder
        ' 紅豆麵包's 4 returns to batch 1 and the total. 奶茶's batch 2 stays blank.
        Assert.Equal({"4", "4", "", ""}, {CStr(fg(RowOf("紅豆麵包"), 11)), CStr(fg(RowOf("紅豆麵包"), 10)), CStr(fg(RowOf("奶茶"), 12)), CStr(fg(RowOf("奶茶"), 10))})
        Assert.StartsWith(PoFile(2) & ":", Form.lblMsg.Text)
        NoErrorLogged()
    End Sub

    <Fact>
    Public Sub Send_NothingWithoutOrders_MissingHostOrUser_ServerDown()
        ' No server listens on the free port, so the connection fails.
        OpenWithOrders(FreePort())
        ' There are no orders for today, so sending shows no dialog.
        Form.txtOrderDate.Text = TodayText
        Assert.Empty(Send())
        Form.txtOrderDate.Text = Tomorrow
        Assert.StartsWith("FTP連線失敗:", Assert.Single(Send()))
        Assert.NotEqual("FTP連線OK", Form.lblMsg.Text)
        Assert.True(Form.Enabled)
        Setting("BKSENDBHQ", "FTP", "FtpUserName", "")
        Assert.Equal({"沒有設定訂單上傳帳號"}, Send())
        ' With both host and user blank, the expected message is the host one, so the host is
        ' checked first.
        Setting("BKSENDBHQ", "FTP", "FtpHostIP", "")
        Assert.Equal({"沒有設定訂單上傳主機"}, Send())
        NoErrorLogged()
    End Sub

    Public Overrides Sub Dispose()
        ' The server is stopped before its root is deleted, and then the base cleanup runs.
        If mServer IsNot Nothing Then mServer.Kill()
        If Directory.Exists(mRoot) Then Directory.Delete(mRoot, True)
        MyBase.Dispose()
    End Sub

End Class
