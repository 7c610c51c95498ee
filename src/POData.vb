''' <summary>A store order's header: one row of po_h.</summary>
Public Class PO_H
    Public OrderNo, StoreID, ShipDate, OrderDate, OrderType, SourceID, PayType, POSID, ShipTime, AreaCode As String

    Public Function AddNew(ByVal pvFC As FitsConn) As Boolean
        Return pvFC.Insert("po_h", Me)
    End Function
End Class

''' <summary>One item line of a store order: one row of po_i.</summary>
Public Class PO_I
    Public OrderNo, StoreID, ShipDate, OrderDate, OrderType, SourceID, PayType, POSID, ShipTime, AreaCode As String
    Public ListNo, TypeNo As Integer
    Public TypeName, ItemName, PriceCap, KPType, ItemType, ItemCode As String
    Public Qty, Price, Amt As Double

    Public Function AddNew(ByVal pvFC As FitsConn) As Boolean
        Return pvFC.Insert("po_i", Me)
    End Function
End Class

''' <summary>A production batch's header: one row of ProdH.</summary>
Public Class PRODH
    Public OPDate, POSID, ProdID, ProdTime, Remark, StoreID, UserID As String

    Public Function AddNew(ByVal pvFC As FitsConn) As Boolean
        Return pvFC.Insert("ProdH", Me)
    End Function
End Class

''' <summary>One item of a production batch: one row of ProdI.</summary>
Public Class PRODI
    Public OPDate, POSID, ProdID, ProdTime, StoreID, PriceType, Remark As String
    Public ListNo, TypeNo As Integer
    Public ItemName, ItemType, ItemCode, PriceCap As String
    Public Qty, Price, Amt As Double

    Public Function AddNew(ByVal pvFC As FitsConn) As Boolean
        Return pvFC.Insert("ProdI", Me)
    End Function
End Class
