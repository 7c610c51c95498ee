' Stand-in for ComponentOne's C1FlexGrid Classic grid, which cannot be had here: a small grid
' control with only the members the program calls. Row 0 is the fixed header row and Rows counts
' it; column widths are in pixels. It keeps cells, row and column data, cell colours, an outline
' of header rows and their items, and edits a cell in a text box.
Imports System.ComponentModel

Namespace Global.C1.Win.C1FlexGrid

    Public Enum VisualStyle
        Custom
        Office2010Blue
    End Enum

    Public Enum FileFormatEnum
        TextComma
    End Enum

    Public Structure CellRange
        Public r1 As Integer
        Public c1 As Integer
    End Structure

    Public Class RowColEventArgs
        Inherits EventArgs
        Public Row As Integer
        Public Col As Integer
        Public Cancel As Boolean
        Public Sub New(ByVal pRow As Integer, ByVal pCol As Integer)
            Row = pRow : Col = pCol
        End Sub
    End Class

    Public Class ValidateEditEventArgs
        Inherits RowColEventArgs
        Public Sub New(ByVal pRow As Integer, ByVal pCol As Integer)
            MyBase.New(pRow, pCol)
        End Sub
    End Class

    Public Class RangeEventArgs
        Inherits EventArgs
        Public OldRange As CellRange
        Public NewRange As CellRange
    End Class

End Namespace

Namespace Global.C1.Win.C1FlexGrid.Classic

    Public Enum SelModeSettings
        flexSelectionFree
        flexSelectionByRow
        flexSelectionListBox
    End Enum

    Public Enum OutlineBarSettings
        flexOutlineBarNone
        flexOutlineBarComplete
    End Enum

    Public Enum MergeSettings
        flexMergeNever
        flexMergeSpill
    End Enum

    Public Enum EditableSettings
        flexEDNone = 0
        flexEDKbdMouse = 2
    End Enum

    Public Enum CellPropertySettings
        flexcpBackColor
        flexcpFontBold
    End Enum

    Public Class C1FlexGridClassic
        Inherits ScrollableControl
        Implements ISupportInitialize

        Public Event BeforeEdit(ByVal sender As Object, ByVal e As RowColEventArgs)
        Public Event AfterEdit(ByVal sender As Object, ByVal e As RowColEventArgs)
        Public Event ValidateEdit(ByVal sender As Object, ByVal e As ValidateEditEventArgs)
        Public Event AfterRowColChange(ByVal sender As Object, ByVal e As RangeEventArgs)

        Private Class GridRow
            Public Cells() As Object
            Public Back() As Color
            Public Bold() As Boolean
            Public Data As Object
            Public Level As Integer
            Public Subtotal, Collapsed, Hidden, Selected As Boolean
            Public Sub New(ByVal n As Integer)
                Resize(n)
            End Sub
            Public Sub Resize(ByVal n As Integer)
                ReDim Preserve Cells(n - 1)
                ReDim Preserve Back(n - 1)
                ReDim Preserve Bold(n - 1)
            End Sub
        End Class

        Private mRows As New List(Of GridRow)
        Private mCols As Integer
        Private mWidth As New List(Of Integer)
        Private mHidden As New List(Of Boolean)
        Private mColData As New List(Of Object)
        Private mRow As Integer = -1
        Private mCol As Integer
        Private mColumnInfo As String = ""
        Private WithEvents mEditor As TextBox

        ''' <summary>
        ''' These appearance and layout properties only keep their values in this stub: it draws no
        ''' fixed columns other than none, no outline tree, node pictures, tree colour, grid-colour
        ''' or visual style, unlike ComponentOne's grid, which applies them when painting.
        ''' </summary>
        Public Property FixedCols As Integer
        Public Property GridColorFixed As Color
        Public Property NodeClosedPicture As Image
        Public Property NodeOpenPicture As Image
        Public Property OutlineCol As Integer
        Public Property RowHeightMin As Integer = 24
        Public Property SelectionMode As SelModeSettings
        Public Property StyleInfo As String
        Public Property TreeColor As Color
        Public Property VisualStyle As C1.Win.C1FlexGrid.VisualStyle
        Public Property ExtendLastCol As Boolean
        Public Property ScrollBars As ScrollBars = ScrollBars.Both
        Public Property OutlineBar As OutlineBarSettings
        Public Property MergeCells As MergeSettings
        Public Property Editable As EditableSettings

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.UserPaint Or ControlStyles.Selectable, True)
            BackColor = SystemColors.Window
            Rows = 1
        End Sub

        ''' <summary>"cols,..." as the designer writes it: the first number is the column count.</summary>
        Public Property ColumnInfo As String
            Get
                Return mColumnInfo
            End Get
            Set(ByVal value As String)
                mColumnInfo = value
                ' Only the leading column count is read here; the rest of the string is kept but
                ' not applied to column widths or other column settings, unlike ComponentOne's
                ' grid, which restores the column layout from it.
                Cols = CInt(Val(value))
            End Set
        End Property

        Public Property Rows As Integer
            Get
                Return mRows.Count
            End Get
            Set(ByVal value As Integer)
                While mRows.Count > value
                    mRows.RemoveAt(mRows.Count - 1)
                End While
                While mRows.Count < value
                    mRows.Add(New GridRow(mCols))
                End While
                If mRow >= value Then mRow = If(value > 1, value - 1, -1)
                Relayout()
            End Set
        End Property

        Public Property Cols As Integer
            Get
                Return mCols
            End Get
            Set(ByVal value As Integer)
                mCols = value
                For Each r In mRows
                    r.Resize(value)
                Next
                While mWidth.Count < value
                    mWidth.Add(100) : mHidden.Add(False) : mColData.Add(Nothing)
                End While
                Relayout()
            End Set
        End Property

        ''' <summary>The cell's value; an empty cell reads as "".</summary>
        Default Public Property Item(ByVal pRow As Integer, ByVal pCol As Integer) As Object
            Get
                Dim v = mRows(pRow).Cells(pCol)
                Return If(v Is Nothing, "", v)
            End Get
            Set(ByVal value As Object)
                mRows(pRow).Cells(pCol) = value
                Invalidate()
            End Set
        End Property

        Public Property Row As Integer
            Get
                Return mRow
            End Get
            Set(ByVal value As Integer)
                MoveTo(value, mCol)
            End Set
        End Property

        Public Property Col As Integer
            Get
                Return mCol
            End Get
            Set(ByVal value As Integer)
                MoveTo(mRow, value)
            End Set
        End Property

        ''' <summary>The first data row shown under the header.</summary>
        Public Property TopRow As Integer
            Get
                Return Math.Max(1, -AutoScrollPosition.Y \ RowHeight + 1)
            End Get
            Set(ByVal value As Integer)
                AutoScrollPosition = New Point(-AutoScrollPosition.X, Math.Max(0, VisibleRowsBefore(value)) * RowHeight)
                Invalidate()
            End Set
        End Property

        Public Property RowData(ByVal pRow As Integer) As Object
            Get
                Return mRows(pRow).Data
            End Get
            Set(ByVal value As Object)
                mRows(pRow).Data = value
            End Set
        End Property

        Public Property ColData(ByVal pCol As Integer) As Object
            Get
                Return mColData(pCol)
            End Get
            Set(ByVal value As Object)
                mColData(pCol) = value
            End Set
        End Property

        Public Property ColHidden(ByVal pCol As Integer) As Boolean
            Get
                Return mHidden(pCol)
            End Get
            Set(ByVal value As Boolean)
                mHidden(pCol) = value
                Relayout()
            End Set
        End Property

        Public Property ColWidth(ByVal pCol As Integer) As Integer
            Get
                Return mWidth(pCol)
            End Get
            Set(ByVal value As Integer)
                mWidth(pCol) = value
                Relayout()
            End Set
        End Property

        Public Property IsSubtotal(ByVal pRow As Integer) As Boolean
            Get
                Return mRows(pRow).Subtotal
            End Get
            Set(ByVal value As Boolean)
                mRows(pRow).Subtotal = value
            End Set
        End Property

        Public Property RowOutlineLevel(ByVal pRow As Integer) As Integer
            Get
                Return mRows(pRow).Level
            End Get
            Set(ByVal value As Integer)
                mRows(pRow).Level = value
            End Set
        End Property

        ''' <summary>A collapsed node hides the rows under it, down to the next row of its level or
        ''' above.</summary>
        Public Property IsCollapsed(ByVal pRow As Integer) As Boolean
            Get
                Return mRows(pRow).Collapsed
            End Get
            Set(ByVal value As Boolean)
                mRows(pRow).Collapsed = value
                Dim r = pRow + 1
                While r < mRows.Count AndAlso mRows(r).Level > mRows(pRow).Level
                    mRows(r).Hidden = value
                    r += 1
                End While
                Relayout()
            End Set
        End Property

        ''' <summary>Shows the outline down to a level: 1 collapses every level-1 node, 2 shows all.</summary>
        Public Sub Outline(ByVal pLevel As Integer)
            For r = 1 To mRows.Count - 1
                If mRows(r).Subtotal Then IsCollapsed(r) = mRows(r).Level >= pLevel
            Next
        End Sub

        Public Property IsSelected(ByVal pRow As Integer) As Boolean
            Get
                Return mRows(pRow).Selected
            End Get
            Set(ByVal value As Boolean)
                mRows(pRow).Selected = value
                Invalidate()
            End Set
        End Property

        ''' <summary>The system colours by their OLE number less &amp;H80000000.</summary>
        Private Shared ReadOnly OleSystemColors As Color() = {
            SystemColors.ScrollBar, SystemColors.Desktop, SystemColors.ActiveCaption, SystemColors.InactiveCaption,
            SystemColors.Menu, SystemColors.Window, SystemColors.WindowFrame, SystemColors.MenuText,
            SystemColors.WindowText, SystemColors.ActiveCaptionText, SystemColors.ActiveBorder,
            SystemColors.InactiveBorder, SystemColors.AppWorkspace, SystemColors.Highlight,
            SystemColors.HighlightText, SystemColors.Control, SystemColors.ControlDark, SystemColors.GrayText,
            SystemColors.ControlText, SystemColors.InactiveCaptionText, SystemColors.ControlLightLight,
            SystemColors.ControlDarkDark, SystemColors.ControlLight, SystemColors.InfoText, SystemColors.Info}

        ''' <summary>A property of a block of cells: a Color (set also as an OLE colour number) for
        ''' flexcpBackColor, a Boolean for flexcpFontBold. Read from its first cell.</summary>
        Public Property Cell(ByVal pSetting As CellPropertySettings, ByVal r1 As Integer, ByVal c1 As Integer,
                             ByVal r2 As Integer, ByVal c2 As Integer) As Object
            Get
                If pSetting = CellPropertySettings.flexcpFontBold Then Return mRows(r1).Bold(c1)
                Return mRows(r1).Back(c1)
            End Get
            Set(ByVal value As Object)
                For r = r1 To r2
                    For c = c1 To Math.Min(c2, mCols - 1)
                        If pSetting = CellPropertySettings.flexcpFontBold Then
                            mRows(r).Bold(c) = CBool(value)
                        ElseIf TypeOf value Is Color Then
                            mRows(r).Back(c) = CType(value, Color)
                        Else
                            mRows(r).Back(c) = If(CInt(value) < 0, OleSystemColors(CInt(value) And &HFF), ColorTranslator.FromOle(CInt(value)))
                        End If
                    Next
                Next
                Invalidate()
            End Set
        End Property

        ''' <summary>Adds a row from tab-separated text; fields past the last column are dropped.</summary>
        Public Sub AddItem(ByVal pText As String)
            Dim r As New GridRow(mCols)
            Dim f = Split(pText, vbTab)
            For c = 0 To Math.Min(f.Length, mCols) - 1
                r.Cells(c) = f(c)
            Next
            mRows.Add(r)
            Relayout()
        End Sub

        ''' <summary>The first row from pStart whose cell in pCol equals pValue, or -1.</summary>
        Public Function FindRow(ByVal pValue As Object, ByVal pStart As Integer, ByVal pCol As Integer) As Integer
            For r = pStart To mRows.Count - 1
                If CStr(Item(r, pCol)) = CStr(pValue) Then Return r
            Next
            Return -1
        End Function

        ''' <summary>Writes every row, the header too, as comma-separated text.</summary>
        Public Sub SaveGrid(ByVal pFile As String, ByVal pFormat As FileFormatEnum)
            Dim lines As New List(Of String)
            For r = 0 To mRows.Count - 1
                Dim f(mCols - 1) As String
                For c = 0 To mCols - 1
                    f(c) = CStr(Item(r, c))
                    If f(c).IndexOfAny(""",".ToCharArray) >= 0 Then f(c) = """" & f(c).Replace("""", """""") & """"
                Next
                lines.Add(Join(f, ","))
            Next
            IO.File.WriteAllLines(pFile, lines)
        End Sub

        ''' <summary>Widens columns pCol1 to pCol2 to their longest text.</summary>
        Public Sub AutoSize(ByVal pCol1 As Integer, ByVal pCol2 As Integer)
            For c = pCol1 To pCol2
                Dim w = 20
                For r = 0 To mRows.Count - 1
                    w = Math.Max(w, TextRenderer.MeasureText(CStr(Item(r, c)), Font).Width + 8)
                Next
                mWidth(c) = w
            Next
            Relayout()
        End Sub

        ''' <summary>The text in the cell editor while a cell is being edited.</summary>
        Public ReadOnly Property EditText As String
            Get
                Return If(mEditor Is Nothing, "", mEditor.Text)
            End Get
        End Property

        ''' <summary>
        ''' BeginInit and EndInit do nothing in this stub, so every designer setting relayouts and
        ''' repaints at once; ComponentOne's grid holds layout until EndInit.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ' ---- moving, editing and drawing ----

        Private Sub MoveTo(ByVal pRow As Integer, ByVal pCol As Integer)
            If pRow = mRow AndAlso pCol = mCol Then Return
            Dim e As New RangeEventArgs
            e.OldRange.r1 = mRow : e.OldRange.c1 = mCol
            mRow = pRow : mCol = pCol
            e.NewRange.r1 = mRow : e.NewRange.c1 = mCol
            Invalidate()
            RaiseEvent AfterRowColChange(Me, e)
        End Sub

        Private ReadOnly Property RowHeight As Integer
            Get
                ' This stub caps RowHeightMin at 40 pixels, so a larger minimum still gives rows
                ' of 40 pixels or font height plus 6, whichever is more; ComponentOne's grid
                ' applies the minimum as set.
                Return Math.Max(Font.Height + 6, Math.Min(RowHeightMin, 40))
            End Get
        End Property

        Private Function VisibleRowsBefore(ByVal pRow As Integer) As Integer
            Dim n = 0
            For r = 1 To Math.Min(pRow, mRows.Count) - 1
                If Not mRows(r).Hidden Then n += 1
            Next
            Return n
        End Function

        Private Function ColLeft(ByVal pCol As Integer) As Integer
            Dim x = 0
            For c = 0 To pCol - 1
                If Not mHidden(c) Then x += mWidth(c)
            Next
            Return x
        End Function

        Private Function CellRect(ByVal pRow As Integer, ByVal pCol As Integer) As Rectangle
            Dim y = If(pRow = 0, 0, (VisibleRowsBefore(pRow) + 1) * RowHeight + AutoScrollPosition.Y)
            Dim w = mWidth(pCol)
            If ExtendLastCol AndAlso pCol = mCols - 1 Then w = Math.Max(w, ClientSize.Width - ColLeft(pCol))
            Return New Rectangle(ColLeft(pCol) + AutoScrollPosition.X, y, w, RowHeight)
        End Function

        Private Sub Relayout()
            AutoScroll = ScrollBars <> ScrollBars.None
            AutoScrollMinSize = New Size(ColLeft(mCols), (VisibleRowsBefore(mRows.Count) + 1) * RowHeight)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g = e.Graphics
            For pass = 1 To 2
                For r = 0 To mRows.Count - 1
                    If mRows(r).Hidden OrElse (r = 0) <> (pass = 2) Then Continue For
                    For c = 0 To mCols - 1
                        If mHidden(c) Then Continue For
                        Dim rc = CellRect(r, c)
                        Dim back = mRows(r).Back(c)
                        If r = 0 Then
                            back = SystemColors.Control
                        ElseIf mRows(r).Selected OrElse (r = mRow AndAlso SelectionMode = SelModeSettings.flexSelectionByRow) Then
                            back = SystemColors.Highlight
                        ElseIf back.IsEmpty Then
                            back = BackColor
                        End If
                        Using b As New SolidBrush(back)
                            g.FillRectangle(b, rc)
                        End Using
                        g.DrawRectangle(SystemPens.ControlDark, rc)
                        Dim text = CStr(Item(r, c))
                        If MergeCells = MergeSettings.flexMergeSpill Then
                            Dim n = c + 1
                            While n < mCols AndAlso text <> "" AndAlso (mHidden(n) OrElse CStr(Item(r, n)) = "")
                                If Not mHidden(n) Then rc.Width += mWidth(n)
                                n += 1
                            End While
                        End If
                        Using f As New Font(Font, If(mRows(r).Bold(c), FontStyle.Bold, FontStyle.Regular))
                            TextRenderer.DrawText(g, text, f, rc, ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                        End Using
                        If r = mRow AndAlso c = mCol Then ControlPaint.DrawFocusRectangle(g, rc)
                    Next
                Next
            Next
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            Focus()
            For r = 0 To mRows.Count - 1
                If mRows(r).Hidden Then Continue For
                For c = 0 To mCols - 1
                    If mHidden(c) OrElse Not CellRect(r, c).Contains(e.Location) Then Continue For
                    If r = 0 Then Exit For
                    MoveTo(r, c)
                    If SelectionMode = SelModeSettings.flexSelectionListBox Then IsSelected(r) = Not IsSelected(r)
                    Exit For
                Next
            Next
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnScroll(ByVal se As ScrollEventArgs)
            MyBase.OnScroll(se)
            Invalidate()
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Enter
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled Then Return
            ' Only the arrow keys and F2 move or edit here; Page Up, Page Down, Home, End and Tab
            ' are not handled by this stub, unlike ComponentOne's grid, which moves the cursor
            ' with them.
            Select Case e.KeyCode
                Case Keys.Up : If mRow > 1 Then Row = mRow - 1
                Case Keys.Down : If mRow < mRows.Count - 1 Then Row = mRow + 1
                Case Keys.Left : If mCol > 0 Then Col = mCol - 1
                Case Keys.Right : If mCol < mCols - 1 Then Col = mCol + 1
                Case Keys.F2 : StartEdit(CStr(Item(mRow, mCol)))
            End Select
        End Sub

        ''' <summary>A printable key starts editing the current cell with that character.</summary>
        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If Not e.Handled AndAlso Not Char.IsControl(e.KeyChar) Then StartEdit(e.KeyChar)
        End Sub

        Private Sub StartEdit(ByVal pText As String)
            If Editable = EditableSettings.flexEDNone OrElse mEditor IsNot Nothing Then Return
            If mRow < 1 OrElse mRow >= mRows.Count OrElse mCol < 0 OrElse mCol >= mCols Then Return
            Dim e As New RowColEventArgs(mRow, mCol)
            RaiseEvent BeforeEdit(Me, e)
            If e.Cancel Then Return
            mEditor = New TextBox With {.Bounds = CellRect(mRow, mCol), .Text = pText}
            Controls.Add(mEditor)
            mEditor.Focus()
            mEditor.SelectionStart = pText.Length
        End Sub

        Private Sub FinishEdit(ByVal pKeep As Boolean)
            If mEditor Is Nothing Then Return
            Dim e As New ValidateEditEventArgs(mRow, mCol)
            If pKeep Then
                RaiseEvent ValidateEdit(Me, e)
                If e.Cancel Then Return
                mRows(mRow).Cells(mCol) = mEditor.Text
            End If
            Dim ed = mEditor
            mEditor = Nothing
            Controls.Remove(ed)
            ed.Dispose()
            Focus()
            If pKeep Then RaiseEvent AfterEdit(Me, New RowColEventArgs(e.Row, e.Col))
            Invalidate()
        End Sub

        Private Sub mEditor_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles mEditor.KeyDown
            If e.KeyCode = Keys.Enter Then FinishEdit(True) : e.Handled = True
            If e.KeyCode = Keys.Escape Then FinishEdit(False) : e.Handled = True
        End Sub

        Private Sub mEditor_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles mEditor.Leave
            FinishEdit(True)
        End Sub
    End Class

End Namespace
