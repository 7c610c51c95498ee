' Stand-in for the VSPrinter 8 print/preview renderer, which cannot be had here: a read-only text
' box that keeps the paragraphs and table rows added between StartDoc and EndDoc and shows them as
' text, one line each, cells separated by tabs. Sizes are in twips on an A4 page.
Namespace Global.VSPrinter8Lib

    Public Enum OrientationSettings
        orPortrait
        orLandscape
    End Enum

    Public Enum TextAlignSettings
        taLeftTop
    End Enum

    Public Class VSPrinter
        Inherits TextBox

        Private mDoc As New List(Of String)

        Public Property Orientation As OrientationSettings
        Public Property MarginLeft As Integer
        Public Property MarginRight As Integer
        Public Property TableSep As String = "|;"
        Public Property TextAlign As TextAlignSettings
        Public Property FontSize As Single
        Public Property FontBold As Boolean
        Public Property CurrentY As Integer

        Public Sub New()
            Multiline = True
            [ReadOnly] = True
            ScrollBars = Windows.Forms.ScrollBars.Both
            WordWrap = False
        End Sub

        Public ReadOnly Property PageWidth As Integer
            Get
                Return If(Orientation = OrientationSettings.orPortrait, 11906, 16838)
            End Get
        End Property

        Public Sub StartDoc()
            mDoc.Clear()
            Text = ""
        End Sub

        Public Sub EndDoc()
            Text = Join(mDoc.ToArray, vbCrLf)
        End Sub

        ''' <summary>Adds a line of text to the document.</summary>
        Public WriteOnly Property Paragraph As String
            Set(ByVal value As String)
                mDoc.Add(value)
            End Set
        End Property

        ''' <summary>Adds the body's rows, split on TableSep's row and cell characters.</summary>
        Public Sub AddTable(ByVal pFormat As String, ByVal pHeader As String, ByVal pBody As String,
                            ByVal pHeaderShade As Object, ByVal pBodyShade As Object, ByVal pIncludeBlank As Boolean)
            For Each line In Split(pBody, TableSep.Substring(1))
                If line <> "" Then mDoc.Add(Replace(line, TableSep.Substring(0, 1), vbTab))
            Next
        End Sub
    End Class

End Namespace
