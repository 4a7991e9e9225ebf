' Stand-in for ADO (ADODB) over the ACE driver, which can't be had here: reads a saved workbook's
' sheet with ClosedXML and answers the SQL that Form7 writes. CreateObject finds these classes by
' their ProgId.
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports Excel = Microsoft.Office.Interop.Excel

Namespace ADODB

    <ProgId("ADODB.Connection")>
    Public Class Connection
        Friend File As String

        ''' <summary>Takes the workbook after "data source=" ("\" separates folders).</summary>
        Public Sub Open(ConnectionString As String)
            File = Regex.Match(ConnectionString, "data source=([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value.Trim().Replace("\"c, "/"c)
        End Sub

        Public Function Execute(CommandText As String) As Recordset
            Execute = New Recordset()
            Execute.Open(CommandText, Me)
        End Function

        Public Sub Close()
            File = Nothing
        End Sub
    End Class

    <ProgId("ADODB.Recordset")>
    Public Class Recordset
        Private Shared ReadOnly Query As New Regex("^\s*SELECT\s+(DISTINCT\s+)?(\*|\w+)\s+FROM\s+\[(.+)\$\]\s*(WHERE\s+(\w+)(\s*&\s*'')?\s*=\s*'((?:[^']|'')*)')?\s*$", RegexOptions.IgnoreCase)
        Private columns As List(Of String)
        Private rows As List(Of Object())
        Private position As Integer

        ''' <summary>SELECT [DISTINCT] column or * FROM [Sheet$] [WHERE column [&amp; ''] = 'text'], as ACE
        ''' reads the sheet with HDR=YES: the used range's first row names the columns (F&lt;n&gt; for a blank
        ''' heading), an empty cell is DBNull, text compares without case, a number or date compared with
        ''' text is a type mismatch unless &amp; '' turns it into text, DISTINCT sorts empty first.</summary>
        Public Sub Open(Source As Object, ActiveConnection As Object, Optional CursorType As Object = Nothing, Optional LockType As Object = Nothing)
            ' Only statements of the one shape that Query matches are read, and any other SQL
            ' throws NotSupportedException, where ADO hands it to the provider; CursorType and
            ' LockType are ignored.
            Dim sql = Query.Match(CStr(Source))
            If Not sql.Success Then Throw New NotSupportedException(CStr(Source))
            Using book As New XLWorkbook(DirectCast(ActiveConnection, Connection).File)
                Dim used = book.Worksheet(sql.Groups(3).Value).RangeUsed()
                Dim names = Enumerable.Range(1, used.ColumnCount()).Select(Function(c) If(used.Cell(1, c).IsEmpty(), "F" & c, used.Cell(1, c).GetString())).ToList()
                Dim column = Function(name As String)
                                 Dim index = names.FindIndex(Function(n) String.Equals(n, name, StringComparison.OrdinalIgnoreCase))
                                 If index < 0 Then Throw New ArgumentException("No value given for one or more required parameters: " & name)
                                 Return index
                             End Function
                Dim data = Enumerable.Range(2, used.RowCount() - 1).Select(Function(r) Enumerable.Range(1, names.Count).Select(Function(c) If(Excel.Range.Read(used.Cell(r, c)), DBNull.Value)).ToArray())
                If sql.Groups(4).Success Then
                    Dim filter = column(sql.Groups(5).Value), text = sql.Groups(7).Value.Replace("''", "'")
                    data = data.Where(Function(row)
                                          If Not sql.Groups(6).Success AndAlso Not TypeOf row(filter) Is String AndAlso Not TypeOf row(filter) Is DBNull Then Throw New InvalidOperationException("Data type mismatch in criteria expression.")
                                          Return String.Equals(If(TypeOf row(filter) Is DBNull, "", CStr(row(filter))), text, StringComparison.CurrentCultureIgnoreCase)
                                      End Function)
                End If
                columns = names
                If sql.Groups(2).Value <> "*" Then
                    Dim only = column(sql.Groups(2).Value)
                    data = data.Select(Function(row) New Object() {row(only)})
                    columns = New List(Of String) From {names(only)}
                End If
                rows = data.ToList()
            End Using
            If sql.Groups(1).Success Then
                rows = rows.GroupBy(Function(row) Convert.ToString(row(0)), StringComparer.CurrentCultureIgnoreCase).Select(Function(g) g.First()).ToList()
                rows.Sort(Function(a, b) Order(a(0), b(0)))
            End If
            position = 0
        End Sub

        ''' <summary>Empty first, then numbers, then text without case.</summary>
        Private Shared Function Order(a As Object, b As Object) As Integer
            If TypeOf a Is DBNull OrElse TypeOf b Is DBNull Then Return (TypeOf b Is DBNull).CompareTo(TypeOf a Is DBNull)
            Dim aText = TypeOf a Is String, bText = TypeOf b Is String
            If aText <> bText Then Return aText.CompareTo(bText)
            If aText Then Return String.Compare(CStr(a), CStr(b), StringComparison.CurrentCultureIgnoreCase)
            Return Comparer.Default.Compare(a, b)
        End Function

        Public ReadOnly Property EOF As Boolean
            Get
                Return position >= rows.Count
            End Get
        End Property

        Public Sub MoveNext()
            position += 1
        End Sub

        ''' <summary>
        ''' Always the number of rows read, whereas ADO gives -1 for its default forward-only
        ''' cursor.
        ''' </summary>
        Public ReadOnly Property RecordCount As Integer
            Get
                Return rows.Count
            End Get
        End Property

        Friend ReadOnly Property FieldCount As Integer
            Get
                Return columns.Count
            End Get
        End Property

        Default Public ReadOnly Property Fields(Index As Object) As Field
            Get
                Return New Field(rows(position)(If(TypeOf Index Is String, columns.FindIndex(Function(n) String.Equals(n, CStr(Index), StringComparison.OrdinalIgnoreCase)), CInt(Index))))
            End Get
        End Property

        Public Sub Close()
            rows = Nothing
        End Sub
    End Class

    Public Class Field
        Public ReadOnly Property Value As Object

        Friend Sub New(value As Object)
            Me.Value = value
        End Sub
    End Class
End Namespace
