Imports Mono.Data.Sqlite

''' <summary>
''' The store database: a SQLite file reached through Mono.Data.Sqlite.
''' </summary>
Public Class FitsConn

    Private mCn As SqliteConnection

    Public Sub New(ByVal pvFile As String)
        mCn = New SqliteConnection("Data Source=" & pvFile)
        mCn.Open()
    End Sub

    Public Sub Close()
        mCn.Close()
    End Sub

    Public Function Execute(ByVal pvSQL As String) As FitsRS
        Return Execute(pvSQL, 0)
    End Function

    ''' <summary>Runs SQL whose values @p0, @p1 ... are given after it; the records it returns, if
    ''' any, come back as a FitsRS.</summary>
    Public Function Execute(ByVal pvSQL As String, ByVal pvOption As Integer, ByVal ParamArray pvValues() As Object) As FitsRS
        Using cmd As New SqliteCommand(pvSQL, mCn)
            For i = 0 To pvValues.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, pvValues(i))
            Next
            Using rd = cmd.ExecuteReader()
                Return New FitsRS(rd)
            End Using
        End Using
    End Function

    Public Function QuotDate(ByVal pvDate As Object) As String
        Return bmBase.QuotDate(pvDate)
    End Function

    ''' <summary>A parameter of the program from SysParam; False when it is not there.</summary>
    Public Function GetParamValue(ByVal pvName As String, ByRef pvValue As Object) As Boolean
        Dim rs = Execute("SELECT ParamValue FROM SysParam WHERE ParamName = @p0", 0, pvName)
        If rs.EOF Then Return False
        pvValue = rs("ParamValue") & ""
        Return True
    End Function

    Public Sub SetParamValue(ByVal pvName As String, ByVal pvValue As Object)
        Execute("INSERT OR REPLACE INTO SysParam (ParamName, ParamValue) VALUES (@p0, @p1)", 0, pvName, pvValue & "")
    End Sub

    ''' <summary>Inserts a row of a table from a data object's public fields, one column a field;
    ''' fields named ...Date are kept in the gCalendar layout.</summary>
    Friend Function Insert(ByVal pvTable As String, ByVal pvRow As Object) As Boolean
        Dim fields = pvRow.GetType().GetFields()
        Dim names = fields.Select(Function(f) f.Name).ToArray()
        Dim values = fields.Select(Function(f) If(f.Name.EndsWith("Date") AndAlso f.GetValue(pvRow) IsNot Nothing,
                                                  FormatFS(f.GetValue(pvRow), gCalendar), f.GetValue(pvRow))).ToArray()
        Try
            Execute("INSERT INTO " & pvTable & " (" & Join(names, ", ") & ") VALUES (" &
                    Join(Enumerable.Range(0, names.Length).Select(Function(i) "@p" & i).ToArray(), ", ") & ")", 0, values)
            Return True
        Catch
            Return False
        End Try
    End Function

End Class

''' <summary>
''' The records a query returned, read one at a time: EOF, MoveNext and the fields by name
''' (case-insensitive) or number; NULL reads as DBNull.
''' </summary>
Public Class FitsRS

    Private mNames As New List(Of String)
    Private mRows As New List(Of Object())
    Private mPos As Integer

    Friend Sub New(ByVal pvReader As IDataReader)
        For i = 0 To pvReader.FieldCount - 1
            mNames.Add(pvReader.GetName(i))
        Next
        While pvReader.Read()
            Dim v(pvReader.FieldCount - 1) As Object
            pvReader.GetValues(v)
            mRows.Add(v)
        End While
    End Sub

    Public ReadOnly Property EOF As Boolean
        Get
            Return mPos >= mRows.Count
        End Get
    End Property

    Public ReadOnly Property FieldCount As Integer
        Get
            Return mNames.Count
        End Get
    End Property

    Public Sub MoveNext()
        mPos += 1
    End Sub

    Default Public ReadOnly Property Item(ByVal pvField As Object) As Object
        Get
            If TypeOf pvField Is String Then
                pvField = mNames.FindIndex(Function(n) String.Equals(n, pvField, StringComparison.OrdinalIgnoreCase))
            End If
            Return mRows(mPos)(pvField)
        End Get
    End Property

End Class
