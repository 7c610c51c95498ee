''' <summary>Picks a date on a calendar.</summary>
Public Class frmDate
    Inherits frmMsg

    Friend calDate As New MonthCalendar With {.Dock = DockStyle.Top, .MaxSelectionCount = 1, .Font = New Font("新細明體", 12.0!)}
    Friend cmdCancel As New Button With {.Text = "取消", .Dock = DockStyle.Bottom, .Height = 40, .DialogResult = DialogResult.Cancel}

    ''' <summary>The date last picked, as gCalendar text.</summary>
    Public DatePicked As String = ""

    Public Sub New()
        Size = New Size(460, 360)
        Controls.Add(calDate)
        Controls.Add(cmdCancel)
        CancelButton = cmdCancel
    End Sub

    ''' <summary>True, with the date in DatePicked, when OK is pressed.</summary>
    Public Function PickDate(Optional ByVal pvDate As Object = "", Optional ByVal pvTitle As Object = "") As Boolean
        If ShowDialog() <> DialogResult.OK Then Return False
        DatePicked = Format(calDate.SelectionStart, gCalendar)
        Return True
    End Function
End Class
