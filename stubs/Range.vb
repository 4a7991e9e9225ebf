' Stand-in for Excel's Range (Microsoft.Office.Interop.Excel), which can't be had here: a block of
' cells of a ClosedXML sheet, with only the members that MyAddin7 and the host call.
Namespace Microsoft.Office.Interop.Excel

    ''' <summary>What Item and Count go by: cells, rows (Rows) or columns (Columns).</summary>
    Friend Enum RangePart
        Cells
        Rows
        Columns
    End Enum

    Public Class Range
        Private Const MaxRow As Integer = 1048576, MaxColumn As Integer = 16384
        Friend ReadOnly Sheet As Worksheet
        Private ReadOnly R1, C1, R2, C2 As Integer
        Private ReadOnly Part As RangePart

        Friend Sub New(sheet As Worksheet, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer, Optional part As RangePart = RangePart.Cells)
            Me.Sheet = sheet
            Me.R1 = r1
            Me.C1 = c1
            Me.R2 = r2
            Me.C2 = c2
            Me.Part = part
        End Sub

        ''' <summary>The whole sheet.</summary>
        Friend Sub New(sheet As Worksheet, part As RangePart)
            Me.New(sheet, 1, 1, MaxRow, MaxColumn, part)
        End Sub

        Private ReadOnly Property XL As IXLRange
            Get
                Return Sheet.Sheet.Range(R1, C1, R2, C2)
            End Get
        End Property

        ''' <summary>Whole rows and whole columns are styled as rows and columns.</summary>
        Private ReadOnly Property Style As IXLStyle
            Get
                If C1 = 1 AndAlso C2 = MaxColumn Then Return Sheet.Sheet.Rows(R1, R2).Style
                If R1 = 1 AndAlso R2 = MaxRow Then Return Sheet.Sheet.Columns(C1, C2).Style
                Return XL.Style
            End Get
        End Property

        ''' <summary>Cells(r, c); Rows(4) or Rows("1:6"); Columns("G:H") or Columns("A"): relative to
        ''' the range. Setting it writes the value.</summary>
        Default Public Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
            Get
                If TypeOf RowIndex Is String Then Return Range(RowIndex)
                Dim i = CInt(RowIndex) - 1
                If Part = RangePart.Rows Then Return New Range(Sheet, R1 + i, C1, R1 + i, C2)
                If Part = RangePart.Columns Then Return New Range(Sheet, R1, C1 + i, R2, C1 + i)
                ' With no ColumnIndex, Cells(n) here gives a cell in the column left of the range,
                ' while Excel counts n across the range row by row.
                Return New Range(Sheet, R1 + i, C1 + CInt(ColumnIndex) - 1, R1 + i, C1 + CInt(ColumnIndex) - 1)
            End Get
            Set(value As Object)
                DirectCast(Item(RowIndex, ColumnIndex), Range).Value = value
            End Set
        End Property

        ''' <summary>"A1", "A1:G42", "1:6" (whole rows), "G:H" or "A" (whole columns), relative to the
        ''' range's top-left cell.</summary>
        Public ReadOnly Property Range(Cell1 As Object) As Range
            Get
                Dim ends = CStr(Cell1).Split(":"c)
                Dim first = Corner(ends(0)), last = Corner(ends(ends.Length - 1))
                Return New Range(Sheet, R1 + If(first(0) = 0, 1, first(0)) - 1, C1 + If(first(1) = 0, 1, first(1)) - 1,
                                 R1 + If(last(0) = 0, MaxRow, last(0)) - 1, C1 + If(last(1) = 0, MaxColumn, last(1)) - 1)
            End Get
        End Property

        ''' <summary>{row, column} of "B6", "6" or "B"; 0 where the part is absent.</summary>
        Private Shared Function Corner(address As String) As Integer()
            Dim row = 0, column = 0
            For Each ch In address.Trim().Replace("$", "").ToUpperInvariant()
                If Char.IsLetter(ch) Then column = column * 26 + AscW(ch) - 64 Else row = row * 10 + AscW(ch) - 48
            Next
            Return {row, column}
        End Function

        ''' <summary>One cell gives its value (Nothing when empty); several give a 1-based 2-D array.
        ''' A scalar fills every cell, an array fills cell by cell, a Range gives its Value.</summary>
        Public Property Value As Object
            Get
                If R1 = R2 AndAlso C1 = C2 Then Return Read(Sheet.Sheet.Cell(R1, C1))
                Dim values = Array.CreateInstance(GetType(Object), {R2 - R1 + 1, C2 - C1 + 1}, {1, 1})
                For r = R1 To R2
                    For c = C1 To C2
                        values.SetValue(Read(Sheet.Sheet.Cell(r, c)), r - R1 + 1, c - C1 + 1)
                    Next
                Next
                Return values
            End Get
            Set(value As Object)
                If TypeOf value Is Range Then value = DirectCast(value, Range).Value
                Dim values = TryCast(value, Array)
                For r = R1 To R2
                    For c = C1 To C2
                        ' An array smaller than the range makes GetValue throw here, where Excel
                        ' fills the cells beyond it with #N/A.
                        Write(Sheet.Sheet.Cell(r, c), If(values Is Nothing, value, values.GetValue(values.GetLowerBound(0) + r - R1, values.GetLowerBound(1) + c - C1)))
                    Next
                Next
            End Set
        End Property

        Public Property Value2 As Object
            Get
                ' Same as Value here, so dates come back as Date; Excel's Value2 gives them as
                ' serial numbers.
                Return Value
            End Get
            Set(value As Object)
                Me.Value = value
            End Set
        End Property

        Friend Shared Function Read(cell As IXLCell) As Object
            Dim v = cell.Value
            Select Case v.Type
                Case XLDataType.Blank : Return Nothing
                Case XLDataType.Number : Return v.GetNumber()
                Case XLDataType.Boolean : Return v.GetBoolean()
                Case XLDataType.DateTime : Return v.GetDateTime()
                Case Else : Return v.ToString()
            End Select
        End Function

        Private Shared Sub Write(cell As IXLCell, value As Object)
            If value Is Nothing OrElse TypeOf value Is DBNull OrElse "".Equals(value) Then
                cell.Value = Blank.Value
            ElseIf TypeOf value Is String Then
                cell.Value = CStr(value)
            ElseIf TypeOf value Is Date Then
                cell.Value = CDate(value)
            ElseIf TypeOf value Is Boolean Then
                cell.Value = CBool(value)
            Else
                cell.Value = CDbl(value)
            End If
        End Sub

        Public ReadOnly Property Row As Integer
            Get
                Return R1
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return C1
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Sheet, R1, C1, R2, C2, RangePart.Rows)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Sheet, R1, C1, R2, C2, RangePart.Columns)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                If Part = RangePart.Rows Then Return R2 - R1 + 1
                If Part = RangePart.Columns Then Return C2 - C1 + 1
                Return (R2 - R1 + 1) * (C2 - C1 + 1)
            End Get
        End Property

        Public Function Resize(RowSize As Object, ColumnSize As Object) As Range
            Return New Range(Sheet, R1, C1, R1 + CInt(RowSize) - 1, C1 + CInt(ColumnSize) - 1)
        End Function

        Public ReadOnly Property EntireRow As Range
            Get
                Return New Range(Sheet, R1, 1, R2, MaxColumn, RangePart.Rows)
            End Get
        End Property

        ''' <summary>End(3), xlUp: the last filled cell above, or row 1.</summary>
        Public ReadOnly Property [End](Direction As Object) As Range
            Get
                If Direction <> 3 Then Throw New NotSupportedException("End(" & Direction & ")")
                ' Finds the last used cell above, which matches Excel's End(xlUp) only when the
                ' cells between are empty; from inside a filled block Excel stops at the top of
                ' that block.
                Dim last = Sheet.Sheet.Range(1, C1, Math.Max(R1 - 1, 1), C1).LastCellUsed()
                Return New Range(Sheet, If(last Is Nothing, 1, last.Address.RowNumber), C1, If(last Is Nothing, 1, last.Address.RowNumber), C1)
            End Get
        End Property

        ''' <summary>The sum of the row heights, in points.</summary>
        Public ReadOnly Property Height As Double
            Get
                Return Enumerable.Range(R1, R2 - R1 + 1).Sum(Function(r) Sheet.Sheet.Row(r).Height)
            End Get
        End Property

        Public WriteOnly Property RowHeight As Double
            Set(value As Double)
                For r = R1 To R2
                    Sheet.Sheet.Row(r).Height = value
                Next
            End Set
        End Property

        Public WriteOnly Property ColumnWidth As Double
            Set(value As Double)
                For c = C1 To C2
                    Sheet.Sheet.Column(c).Width = value
                Next
            End Set
        End Property

        Public WriteOnly Property MergeCells As Boolean
            Set(value As Boolean)
                If value Then XL.Merge() Else XL.Unmerge()
            End Set
        End Property

        Public WriteOnly Property WrapText As Boolean
            Set(value As Boolean)
                Style.Alignment.WrapText = value
            End Set
        End Property

        Public WriteOnly Property HorizontalAlignment As XlHAlign
            Set(value As XlHAlign)
                ' Any value other than centre, justify or left becomes right here; Excel also has
                ' general, fill and other alignments.
                Style.Alignment.Horizontal = If(value = XlHAlign.xlHAlignCenter, XLAlignmentHorizontalValues.Center,
                                             If(value = XlHAlign.xlHAlignJustify, XLAlignmentHorizontalValues.Justify,
                                             If(value = XlHAlign.xlHAlignLeft, XLAlignmentHorizontalValues.Left, XLAlignmentHorizontalValues.Right)))
            End Set
        End Property

        Public WriteOnly Property VerticalAlignment As XlVAlign
            Set(value As XlVAlign)
                ' The value is ignored and centre is always set.
                Style.Alignment.Vertical = XLAlignmentVerticalValues.Center
            End Set
        End Property

        Public WriteOnly Property NumberFormatLocal As String
            Set(value As String)
                ' Stored unchanged as the file's format code, while Excel reads NumberFormatLocal
                ' in the user's locale, so codes written for another locale come out differently.
                Style.NumberFormat.Format = value
            End Set
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Style.Font)
            End Get
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Style.Fill)
            End Get
        End Property

        ''' <summary>Borders.LineStyle draws every edge and inner line; Borders(index) one edge.</summary>
        Public ReadOnly Property Borders As Borders
            Get
                Return New Borders(Me)
            End Get
        End Property

        Friend Sub Draw(index As XlBordersIndex?, lineStyle As Object)
            ' Only 1 (xlContinuous) draws a thin line; any other style removes the border, where
            ' Excel would draw dashes, double lines and so on.
            Dim line = If(lineStyle = 1, XLBorderStyleValues.Thin, XLBorderStyleValues.None)
            If index = XlBordersIndex.xlEdgeBottom Then
                Sheet.Sheet.Range(R2, C1, R2, C2).Style.Border.BottomBorder = line
            ElseIf index = XlBordersIndex.xlEdgeRight Then
                Sheet.Sheet.Range(R1, C2, R2, C2).Style.Border.RightBorder = line
            Else
                XL.Style.Border.OutsideBorder = line
                XL.Style.Border.InsideBorder = line
            End If
        End Sub

        Public Sub [Select]()
            ' Only records the range as the sheet's selection, even when the sheet is not active,
            ' where Excel's Select fails.
            Sheet.Selection = Me
        End Sub

        ''' <summary>With no destination the range goes to the application's clipboard for PasteSpecial.</summary>
        Public Sub Copy(Optional Destination As Object = Nothing)
            If Destination Is Nothing Then
                Sheet.Parent.App.Clipboard = Me
            Else
                DirectCast(Destination, Range).PasteFrom(Me)
            End If
        End Sub

        ''' <summary>Pastes the copied cells with their formats and merges at the top-left cell.</summary>
        Public Sub PasteSpecial(Optional Paste As XlPasteType = XlPasteType.xlPasteAll, Optional Operation As XlPasteSpecialOperation = XlPasteSpecialOperation.xlPasteSpecialOperationNone)
            ' Paste and Operation are ignored, so every call pastes values and formats; Excel
            ' pastes only the part asked for.
            PasteFrom(Sheet.Parent.App.Clipboard)
        End Sub

        Private Sub PasteFrom(source As Range)
            source.XL.CopyTo(Sheet.Sheet.Cell(R1, C1))
        End Sub

        ''' <summary>Writes the recordset's remaining rows from the top-left cell.</summary>
        Public Function CopyFromRecordset(Data As ADODB.Recordset) As Integer
            Dim r = R1
            Do Until Data.EOF
                For i = 0 To Data.FieldCount - 1
                    Write(Sheet.Sheet.Cell(r, C1 + i), Data.Fields(i).Value)
                Next
                r += 1
                Data.MoveNext()
            Loop
            Return r - R1
        End Function
    End Class

    Public Class Font
        Private ReadOnly font As IXLFont

        Friend Sub New(font As IXLFont)
            Me.font = font
        End Sub

        Public WriteOnly Property Size As Double
            Set(value As Double)
                font.FontSize = value
            End Set
        End Property

        Public WriteOnly Property Name As String
            Set(value As String)
                font.FontName = value
            End Set
        End Property
    End Class

    Public Class Interior
        Private ReadOnly fill As IXLFill

        Friend Sub New(fill As IXLFill)
            Me.fill = fill
        End Sub

        ''' <summary>Excel's palette index n is the file's indexed colour n + 7.</summary>
        Public WriteOnly Property ColorIndex As Integer
            Set(value As Integer)
                fill.BackgroundColor = XLColor.FromIndex(value + 7)
            End Set
        End Property
    End Class

    Public Class Borders
        Private ReadOnly range As Range

        Friend Sub New(range As Range)
            Me.range = range
        End Sub

        Public WriteOnly Property LineStyle As Object
            Set(value As Object)
                range.Draw(Nothing, value)
            End Set
        End Property

        Default Public ReadOnly Property Item(Index As XlBordersIndex) As Border
            Get
                Return New Border(range, Index)
            End Get
        End Property
    End Class

    Public Class Border
        Private ReadOnly range As Range
        Private ReadOnly index As XlBordersIndex

        Friend Sub New(range As Range, index As XlBordersIndex)
            Me.range = range
            Me.index = index
        End Sub

        Public WriteOnly Property LineStyle As Object
            Set(value As Object)
                range.Draw(index, value)
            End Set
        End Property
    End Class
End Namespace
