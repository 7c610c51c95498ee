''' <summary>
''' The suite's shared helpers that the form calls: formatting and quoting, grid loading, captions,
''' messages and the log and error files.
''' </summary>
Public Module bmBase

    ''' <summary>The date layout of the program and of the dates kept in the store database.</summary>
    Public gCalendar As String = "yyyy-MM-dd"

    ''' <summary>The running program.</summary>
    Public Class App
        ''' <summary>The program's folder.</summary>
        Public Shared ReadOnly Property Path As String
            Get
                Return IO.Path.GetDirectoryName(GetType(App).Assembly.Location)
            End Get
        End Property

        ''' <summary>When the program's file was last written.</summary>
        Public Shared ReadOnly Property UpdateDate As String
            Get
                Return Format(IO.File.GetLastWriteTime(GetType(App).Assembly.Location), gCalendar & " HH:mm:ss")
            End Get
        End Property
    End Class

    ''' <summary>Formats a value, a date held as text too, with a .NET layout.</summary>
    Public Function FormatFS(ByVal pvValue As Object, ByVal pvLayout As String) As String
        If TypeOf pvValue Is String AndAlso IsDate(pvValue) Then pvValue = CDate(pvValue)
        Return Format(pvValue, pvLayout)
    End Function

    ''' <summary>A SQL text literal: the text in single quotes, quotes inside doubled.</summary>
    Public Function QuotStr(ByVal pvText As Object, Optional ByVal pvUnused As Boolean = True) As String
        Return "'" & Replace(pvText & "", "'", "''") & "'"
    End Function

    ''' <summary>A SQL literal of a date in the database's layout (gCalendar unless given).</summary>
    Public Function QuotDate(ByVal pvDate As Object, Optional ByVal pvLayout As String = "") As String
        Return QuotStr(FormatFS(pvDate, If(pvLayout = "", gCalendar, pvLayout)))
    End Function

    Public Function ValFS(ByVal pvValue As Object) As Double
        Return Val(pvValue & "")
    End Function

    Public Function LeftFS(ByVal pvText As Object, ByVal pvLength As Integer) As String
        Return Left(pvText & "", pvLength)
    End Function

    Public Function RightFS(ByVal pvText As Object, ByVal pvLength As Integer) As String
        Return Right(pvText & "", pvLength)
    End Function

    Public Function CVDate(ByVal pvValue As Object) As Date
        Return CDate(pvValue)
    End Function

    Public Sub DoEvents()
        Application.DoEvents()
    End Sub

    Public Function FileExists(ByVal pvFile As String) As Boolean
        Return IO.File.Exists(pvFile)
    End Function

    Public Function DirExists(ByVal pvDir As String) As Boolean
        Return IO.Directory.Exists(pvDir)
    End Function

    Public Function AddBackslash(ByVal pvPath As String, ByVal pvSep As String) As String
        Return If(pvPath.EndsWith(pvSep), pvPath, pvPath & pvSep)
    End Function

    ''' <summary>A caption in the user's language; with no language table, the caption as written.</summary>
    Public Function _T(ByVal pvText As String, Optional ByVal pvAlt As String = "") As String
        Return pvText
    End Function

    Public Sub DisplblMsg(ByVal pvLabel As Label, ByVal pvMsg As String, Optional ByVal pvOption As Integer = 0)
        pvLabel.Text = pvMsg
    End Sub

    ''' <summary>Puts every control's caption through _T.</summary>
    Public Sub initCaption(ByVal pvControl As Control, ByVal pvOption As Boolean)
        For Each c As Control In pvControl.Controls
            c.Text = _T(c.Text)
            initCaption(c, pvOption)
        Next
    End Sub

    ''' <summary>One column per caption of "a|b|c", with the captions in row 0.</summary>
    Public Sub FGSetHeader(ByVal pvGrid As Object, ByVal pvCaptions As String)
        Dim f = Split(pvCaptions, "|")
        pvGrid.Cols = f.Length
        If pvGrid.Rows < 1 Then pvGrid.Rows = 1
        For c = 0 To f.Length - 1
            pvGrid.Item(0, c) = f(c)
        Next
    End Sub

    ''' <summary>Fills a grid under its header row, one row a record and one column a field, from a
    ''' FitsRS or from the SQL that gives one.</summary>
    Public Sub FGLoad(ByVal pvGrid As Object, ByVal pvSource As Object)
        Dim rs As FitsRS = If(TypeOf pvSource Is FitsRS, pvSource, goFC.Execute(pvSource))
        pvGrid.Rows = 1
        pvGrid.Cols = rs.FieldCount
        Do While Not rs.EOF
            pvGrid.Rows = pvGrid.Rows + 1
            For c = 0 To rs.FieldCount - 1
                pvGrid.Item(pvGrid.Rows - 1, c) = rs(c) & ""
            Next
            rs.MoveNext()
        Loop
    End Sub

    Public Sub WriteLog(ByVal pvText As String)
        IO.File.AppendAllText(gLOGFile, Format(Now, "yyyy-MM-dd HH:mm:ss") & " " & pvText & vbCrLf)
    End Sub

    ''' <summary>Writes the procedure and Err's number and description to the error file.</summary>
    Public Sub ErrorProc(ByVal pvProc As String)
        IO.File.AppendAllText(gERRFile, Format(Now, "yyyy-MM-dd HH:mm:ss") & " " & pvProc & " " &
                              Err.Number & ": " & Err.Description & vbCrLf)
    End Sub

    ''' <summary>Shows a text file in a window of the program.</summary>
    Public Sub OpenTxtFile(ByVal pvFile As String)
        Dim frm As New Form With {.Text = pvFile, .Size = New Size(700, 500)}
        frm.Controls.Add(New TextBox With {.Multiline = True, .ReadOnly = True, .Dock = DockStyle.Fill,
                                           .ScrollBars = ScrollBars.Both, .Text = IO.File.ReadAllText(pvFile)})
        frm.Show()
    End Sub

End Module
