''' <summary>
''' The store program's globals, its start and the store database's shared look-ups.
''' </summary>
Public Module bmBK3

    ''' <summary>The open store database (gCnt is the same connection).</summary>
    Public goFC As FitsConn
    Public gCnt As FitsConn

    ''' <summary>The business day, as gCalendar text.</summary>
    Public gOPDate As String
    Public gStoreID As String
    Public gPOSID As String
    Public gUserID As String
    Public gLOGFile As String
    Public gERRFile As String
    ''' <summary>SQL for the current date and time.</summary>
    Public gGetDate As String = "datetime('now','localtime')"

    Public vSQL As String
    Public vMsg As String

    Public Sub Main()
        Application.EnableVisualStyles()
        InitSystem()
        Application.Run(New fmAP402)
    End Sub

    ''' <summary>Sets the globals from the settings section BK3/SYS and opens the store database
    ''' (setting DBFile, by default DAT\store.db beside the program's folder).</summary>
    Public Sub InitSystem()
        gStoreID = GetSetting("BK3", "SYS", "StoreID", "001")
        gPOSID = GetSetting("BK3", "SYS", "POSID", "01")
        gUserID = GetSetting("BK3", "SYS", "UserID", "admin")
        gOPDate = Format(Today, gCalendar)
        gLOGFile = IO.Path.Combine(App.Path, "AP402.log")
        gERRFile = IO.Path.Combine(App.Path, "AP402.err")
        If goFC IsNot Nothing Then goFC.Close()
        goFC = New FitsConn(GetSetting("BK3", "SYS", "DBFile", IO.Path.Combine(App.Path, "..", "DAT", "store.db")))
        gCnt = goFC
    End Sub

    Public Function GetParamValue(ByVal pvName As String, ByRef pvValue As Object, ByVal pvConn As Object) As Boolean
        Return goFC.GetParamValue(pvName, pvValue)
    End Function

    ''' <summary>The description of a code of a code type in xxCode.</summary>
    Public Function GetCodeDscp(ByVal pvType As String, ByVal pvCode As Object, ByRef pvDscp As Object,
                                ByVal pvDefault As String, ByVal pvConn As Object) As Boolean
        Dim rs = goFC.Execute("SELECT Dscp FROM xxCode WHERE CodeType = @p0 AND Code = @p1", 0, pvType, CStr(pvCode))
        If rs.EOF Then Return False
        pvDscp = rs("Dscp") & ""
        Return True
    End Function

    ''' <summary>Writes pvFolder\PO(order)_(store).txt: one line a po_i row of the order, with
    ''' OrderNo, ListNo, TypeNo, ItemName, Qty, Price and Amt separated by commas.</summary>
    Public Sub GenPOFile(ByVal pvFolder As String, ByVal pvOrderNo As String)
        Dim rs = goFC.Execute("SELECT OrderNo, ListNo, TypeNo, ItemName, Qty, Price, Amt FROM po_i " &
                              "WHERE OrderNo = @p0 ORDER BY ListNo", 0, pvOrderNo)
        Dim lines As New List(Of String)
        Do While Not rs.EOF
            lines.Add(rs(0) & "," & rs(1) & "," & rs(2) & "," & rs(3) & "," & rs(4) & "," & rs(5) & "," & rs(6))
            rs.MoveNext()
        Loop
        IO.File.WriteAllLines(AddBackslash(pvFolder, "\") & "PO" & pvOrderNo & "_" & gStoreID & ".txt", lines)
    End Sub

End Module
