Imports C1.Win.C1FlexGrid.Classic

''' <summary>The print preview: the document in vsp, and its lines in the grid fgPrint.</summary>
Public Class frmPrint
    Inherits Form

    Friend vsp As New VSPrinter8Lib.VSPrinter With {.Dock = DockStyle.Fill}
    Friend fgPrint As New C1FlexGridClassic With {.Dock = DockStyle.Bottom, .Height = 220}

    Public Sub New()
        Size = New Size(900, 640)
        StartPosition = FormStartPosition.CenterScreen
        Controls.Add(vsp)
        Controls.Add(fgPrint)
    End Sub

    ''' <summary>Starts a new document with a grid of pvCols columns.</summary>
    Public Sub ResetPage(ByVal pvCols As Integer)
        vsp.StartDoc()
        fgPrint.Rows = 1
        fgPrint.Cols = pvCols
    End Sub

    ''' <summary>Adds "a|b|c;" to the grid as a line.</summary>
    Public Sub AddFGLine(ByVal pvLine As String)
        fgPrint.AddItem(Replace(pvLine.TrimEnd(";"c), "|", vbTab))
    End Sub
End Class
