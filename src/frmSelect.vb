Imports C1.Win.C1FlexGrid.Classic

''' <summary>A list to look at or pick from, in the grid fgList.</summary>
Public Class frmSelect
    Inherits frmMsg

    Friend fgList As New C1FlexGridClassic With {.ColumnInfo = "10,0,0,0,0,140,Columns:", .Dock = DockStyle.Fill}
    Friend cmdCancel As New Button With {.Text = "離開", .Dock = DockStyle.Bottom, .Height = 40, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Size = New Size(640, 480)
        Controls.Remove(lblMsg)
        Controls.Add(fgList)
        fgList.BringToFront()
        Controls.Add(cmdCancel)
        CancelButton = cmdCancel
    End Sub

    ''' <summary>Shows the list, loading it from pvSQL first when pvLoad; True on OK.</summary>
    Public Function PickList(ByVal pvSQL As String, ByVal pvTitle As String, ByVal pvKey As String, ByVal pvLoad As Boolean) As Boolean
        If pvLoad Then FGLoad(fgList, pvSQL)
        fgList.AutoSize(0, fgList.Cols - 1)
        Return ShowDialog() = DialogResult.OK
    End Function
End Class
