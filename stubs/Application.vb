' Stand-in for Excel's object model (Microsoft.Office.Interop.Excel), which can't be had here: the
' application, its workbooks and sheets over ClosedXML, with only the members that MyAddin7 and the
' host call, each doing what Excel does.
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlHAlign
        xlHAlignCenter = -4108
        xlHAlignJustify = -4130
        xlHAlignLeft = -4131
        xlHAlignRight = -4152
    End Enum

    Public Enum XlVAlign
        xlVAlignCenter = -4108
    End Enum

    Public Enum XlSheetVisibility
        xlSheetVisible = -1
        xlSheetHidden = 0
        xlSheetVeryHidden = 2
    End Enum

    Public Enum XlPasteType
        xlPasteAll = -4104
    End Enum

    Public Enum XlPasteSpecialOperation
        xlPasteSpecialOperationNone = -4142
    End Enum

    Public Enum XlBordersIndex
        xlEdgeBottom = 9
        xlEdgeRight = 10
    End Enum

    Public Class Application
        Public ReadOnly Property Workbooks As Workbooks
        Public ReadOnly Property CommandBars As New CommandBars()
        ''' <summary>
        ''' Fixed in this stub; Excel reports the version actually running.
        ''' </summary>
        Public ReadOnly Property Version As String = "16.0"
        ''' <summary>
        ''' These three only hold what is set and change nothing here, while Excel uses them to
        ''' silence prompts, stop redrawing and stop events.
        ''' </summary>
        Public Property DisplayAlerts As Boolean = True
        Public Property ScreenUpdating As Boolean = True
        Public Property EnableEvents As Boolean = True
        Public Property ActiveWorkbook As Workbook
            Get
                Return active
            End Get
            Friend Set(value As Workbook)
                active = value
            End Set
        End Property
        Private active As Workbook
        ' The range that Range.Copy() with no destination left for PasteSpecial.
        Friend Clipboard As Range

        Public Sub New()
            Workbooks = New Workbooks(Me)
        End Sub

        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                Return active?.ActiveSheet
            End Get
        End Property

        Public ReadOnly Property Selection As Range
            Get
                Return ActiveSheet?.Selection
            End Get
        End Property

        ''' <summary>With Type 8 gives the range selected on the active sheet, which stands in for
        ''' Excel's prompt to pick one.</summary>
        Public Function InputBox(Prompt As String, Optional Title As Object = Nothing, Optional [Default] As Object = Nothing, Optional Left As Object = Nothing, Optional Top As Object = Nothing, Optional HelpFile As Object = Nothing, Optional HelpContextID As Object = Nothing, Optional Type As Object = Nothing) As Object
            If Type = 8 Then Return Selection
            ' Any other Type shows a plain text prompt and gives a string, empty on cancel,
            ' without the conversion Excel's InputBox does for Type or the False it gives on
            ' cancel.
            Return Interaction.InputBox(Prompt, CStr(Title), CStr([Default]))
        End Function
    End Class

    Public Class Workbooks
        Private ReadOnly app As Application
        Friend ReadOnly List As New List(Of Workbook)
        Private made As Integer

        Friend Sub New(app As Application)
            Me.app = app
        End Sub

        ''' <summary>A new workbook Book1, Book2 … with one sheet Sheet1, made active.</summary>
        Public Function Add() As Workbook
            Add = Create(New XLWorkbook())
            Add.Worksheets.Add()
        End Function

        Friend Function Create(book As XLWorkbook) As Workbook
            made += 1
            Create = New Workbook(app, book, "Book" & made)
            List.Add(Create)
            app.ActiveWorkbook = Create
        End Function

        Public Function Open(Filename As String) As Workbook
            Dim file = IO.Path.GetFullPath(Filename.Replace("\"c, "/"c))
            Open = New Workbook(app, New XLWorkbook(file), IO.Path.GetFileName(file)) With {.Path = IO.Path.GetDirectoryName(file)}
            List.Add(Open)
            app.ActiveWorkbook = Open
        End Function

        ''' <summary>The open workbook of that name, with or without its extension.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Workbook
            Get
                ' A number is compared as a name here, so Workbooks(1) finds no book and First
                ' throws, where Excel takes it as a position.
                Return List.First(Function(w) String.Equals(w.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) OrElse
                                      String.Equals(IO.Path.GetFileNameWithoutExtension(w.Name), CStr(Index), StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
    End Class

    Public Class Workbook
        Friend ReadOnly App As Application
        Friend ReadOnly Book As XLWorkbook
        Friend ActiveSheet As Worksheet
        Public ReadOnly Property Worksheets As Sheets
        Public Property Name As String
        Public Property Path As String = ""

        Friend Sub New(app As Application, book As XLWorkbook, name As String)
            Me.App = app
            Me.Book = book
            Me.Name = name
            Worksheets = New Sheets(Me)
            For Each sheet In book.Worksheets
                Worksheets.List.Add(New Worksheet(Me, sheet))
            Next
            ActiveSheet = Worksheets.List.FirstOrDefault(Function(s) s.Visible = XlSheetVisibility.xlSheetVisible)
        End Sub

        ''' <summary>Saves as .xlsx (added when the name has none); "\" separates folders as on Windows.</summary>
        Public Sub SaveAs(Filename As Object)
            Dim file = IO.Path.GetFullPath(CStr(Filename).Replace("\"c, "/"c))
            If IO.Path.GetExtension(file) = "" Then file &= ".xlsx"
            For Each sheet In Worksheets.List
                sheet.Sheet.TabActive = sheet Is ActiveSheet
            Next
            Book.SaveAs(file)
            Name = IO.Path.GetFileName(file)
            Path = IO.Path.GetDirectoryName(file)
        End Sub

        Public Sub Close(Optional SaveChanges As Object = False)
            ' A workbook never saved is closed unsaved even with SaveChanges True, and an omitted
            ' SaveChanges never asks; Excel would ask for a name or whether to save.
            If SaveChanges AndAlso Path <> "" Then Book.Save()
            App.Workbooks.List.Remove(Me)
            If App.ActiveWorkbook Is Me Then App.ActiveWorkbook = App.Workbooks.List.LastOrDefault()
            Book.Dispose()
        End Sub
    End Class

    Public Class Sheets
        Private ReadOnly book As Workbook
        Friend ReadOnly List As New List(Of Worksheet)

        Friend Sub New(book As Workbook)
            Me.book = book
        End Sub

        ''' <summary>Inserts a new sheet before the active sheet and activates it.</summary>
        Public Function Add() As Worksheet
            Dim number = List.Count + 1
            Do While List.Exists(Function(s) String.Equals(s.Name, "Sheet" & number, StringComparison.OrdinalIgnoreCase))
                number += 1
            Loop
            Dim at = Math.Max(List.IndexOf(book.ActiveSheet), 0)
            Add = New Worksheet(book, book.Book.Worksheets.Add("Sheet" & number, at + 1))
            List.Insert(at, Add)
            Add.Activate()
        End Function

        Default Public ReadOnly Property Item(Index As Object) As Worksheet
            Get
                If TypeOf Index Is String Then Return List.First(Function(s) String.Equals(s.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                Return List(CInt(Index) - 1)
            End Get
        End Property
    End Class

    Public Class Worksheet
        Friend ReadOnly Parent As Workbook
        Friend ReadOnly Sheet As IXLWorksheet
        Friend Selection As Range
        Public ReadOnly Property PageSetup As PageSetup

        Friend Sub New(parent As Workbook, sheet As IXLWorksheet)
            Me.Parent = parent
            Me.Sheet = sheet
            PageSetup = New PageSetup(sheet.PageSetup)
            Selection = Range("A1")
        End Sub

        Public Property Name As String
            Get
                Return Sheet.Name
            End Get
            Set(value As String)
                Sheet.Name = value
            End Set
        End Property

        ''' <summary>Hiding the active sheet activates the next visible one.</summary>
        Public Property Visible As XlSheetVisibility
            Get
                Return If(Sheet.Visibility = XLWorksheetVisibility.Visible, XlSheetVisibility.xlSheetVisible,
                          If(Sheet.Visibility = XLWorksheetVisibility.Hidden, XlSheetVisibility.xlSheetHidden, XlSheetVisibility.xlSheetVeryHidden))
            End Get
            Set(value As XlSheetVisibility)
                Sheet.Visibility = If(value = XlSheetVisibility.xlSheetVisible, XLWorksheetVisibility.Visible,
                                      If(value = XlSheetVisibility.xlSheetHidden, XLWorksheetVisibility.Hidden, XLWorksheetVisibility.VeryHidden))
                ' Hiding the last visible sheet is allowed here and leaves ActiveSheet Nothing;
                ' Excel refuses to hide it.
                If value <> XlSheetVisibility.xlSheetVisible AndAlso Parent.ActiveSheet Is Me Then
                    Dim list = Parent.Worksheets.List
                    Parent.ActiveSheet = list.Skip(list.IndexOf(Me)).Concat(list).FirstOrDefault(Function(s) s.Visible = XlSheetVisibility.xlSheetVisible)
                End If
            End Set
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, RangePart.Cells)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Me, RangePart.Rows)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Me, RangePart.Columns)
            End Get
        End Property

        Public ReadOnly Property Range(Cell1 As Object) As Range
            Get
                Return Cells.Range(Cell1)
            End Get
        End Property

        Public Sub Activate()
            Parent.ActiveSheet = Me
            Parent.App.ActiveWorkbook = Parent
        End Sub

        ''' <summary>With no argument: a new workbook holding a copy of the sheet, made active.</summary>
        Public Sub Copy()
            Dim book As New XLWorkbook()
            Sheet.CopyTo(book, Name)
            Parent.App.Workbooks.Create(book)
        End Sub
    End Class

    Public Class PageSetup
        Private ReadOnly setup As IXLPageSetup

        Friend Sub New(setup As IXLPageSetup)
            Me.setup = setup
        End Sub

        Public Property PrintArea As String
            Get
                Return String.Join(",", setup.PrintAreas.Select(Function(a) a.RangeAddress.ToStringFixed()))
            End Get
            Set(value As String)
                setup.PrintAreas.Clear()
                setup.PrintAreas.Add(value)
            End Set
        End Property

        ''' <summary>In points, as Excel takes it.</summary>
        Public WriteOnly Property LeftMargin As Double
            Set(value As Double)
                setup.Margins.Left = value / 72
            End Set
        End Property

        Public WriteOnly Property RightMargin As Double
            Set(value As Double)
                setup.Margins.Right = value / 72
            End Set
        End Property

        Public WriteOnly Property LeftHeader As String
            Set(value As String)
                setup.Header.Left.Clear()
                setup.Header.Left.AddText(value)
            End Set
        End Property
    End Class
End Namespace
