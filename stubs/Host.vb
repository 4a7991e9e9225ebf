' Stand-in for Excel's program, which can't be had here: `Excel.exe <path of the add-in's dll>`
' creates an Application, loads the add-in as Excel loads a registered COM add-in, and shows its
' command bars and the active sheet in a window.
Imports System.Reflection
Imports Extensibility
Imports Excel = Microsoft.Office.Interop.Excel

Module Host
    Sub Main(args As String())
        Dim app As New Excel.Application()
        Dim addIns = Assembly.LoadFrom(args(0)).GetTypes().
            Where(Function(t) t.IsPublic AndAlso t.IsClass AndAlso GetType(IDTExtensibility2).IsAssignableFrom(t)).
            Select(Function(t) DirectCast(Activator.CreateInstance(t), IDTExtensibility2)).ToList()
        Dim custom As Array = New Object() {}
        For Each addIn In addIns
            ' Excel passes its COMAddIn object as addInInst; here it is Nothing.
            addIn.OnConnection(app, ext_ConnectMode.ext_cm_Startup, Nothing, custom)
        Next
        For Each addIn In addIns
            addIn.OnStartupComplete(custom)
        Next
        Application.Run(New HostWindow(app))
        For Each addIn In addIns
            addIn.OnBeginShutdown(custom)
            addIn.OnDisconnection(ext_DisconnectMode.ext_dm_HostShutdown, custom)
        Next
    End Sub
End Module

''' <summary>The add-in's buttons, Open… and Save As…, the open workbooks and visible sheets, and a
''' grid of the active sheet that writes edits and selections back to it.</summary>
Friend Class HostWindow
    Inherits Form
    Private ReadOnly app As Excel.Application
    Private ReadOnly books As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 240}
    Private ReadOnly sheets As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 240}
    Private ReadOnly grid As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .RowHeadersWidth = 60}
    ' True while the window fills the grid and lists, so their events write nothing back.
    Private showing As Boolean

    Public Sub New(app As Excel.Application)
        Me.app = app
        Text = "Excel"
        Size = New Drawing.Size(1100, 750)
        Dim tools As New ToolStrip()
        For Each bar In app.CommandBars.List.Where(Function(b) b.Visible)
            For Each button In bar.Controls.List
                Dim control = button
                tools.Items.Add(control.Caption, Nothing, Sub() control.Execute())
            Next
        Next
        tools.Items.Add(New ToolStripSeparator())
        tools.Items.Add("Open…", Nothing, AddressOf OpenFile)
        tools.Items.Add("Save As…", Nothing, AddressOf SaveFile)
        Dim picks As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 32}
        picks.Controls.AddRange({books, sheets})
        Controls.AddRange({grid, picks, tools})
        AddHandler books.SelectedIndexChanged, Sub() If Not showing Then app.ActiveWorkbook = app.Workbooks.List(books.SelectedIndex) : ShowSheet()
        AddHandler sheets.SelectedIndexChanged, Sub() If Not showing Then app.ActiveWorkbook.Worksheets(sheets.Text).Activate() : ShowSheet()
        AddHandler grid.CellValueChanged, AddressOf CellEdited
        AddHandler grid.SelectionChanged, AddressOf CellsSelected
    End Sub

    Protected Overrides Sub OnActivated(e As EventArgs)
        MyBase.OnActivated(e)
        ShowSheet()
    End Sub

    Private Sub ShowSheet()
        showing = True
        books.Items.Clear()
        books.Items.AddRange(app.Workbooks.List.Select(Function(w) w.Name).ToArray())
        books.SelectedIndex = app.Workbooks.List.IndexOf(app.ActiveWorkbook)
        sheets.Items.Clear()
        grid.Rows.Clear()
        Dim sheet = app.ActiveSheet
        If sheet IsNot Nothing Then
            sheets.Items.AddRange(app.ActiveWorkbook.Worksheets.List.Where(Function(s) s.Visible = Excel.XlSheetVisibility.xlSheetVisible).Select(Function(s) s.Name).ToArray())
            sheets.SelectedItem = sheet.Name
            Dim used = sheet.Sheet.RangeUsed()
            grid.ColumnCount = Math.Max(12, If(used Is Nothing, 0, used.RangeAddress.LastAddress.ColumnNumber))
            For c = 0 To grid.ColumnCount - 1
                grid.Columns(c).HeaderText = XLHelper.GetColumnLetterFromNumber(c + 1)
                grid.Columns(c).SortMode = DataGridViewColumnSortMode.NotSortable
            Next
            grid.RowCount = Math.Max(60, If(used Is Nothing, 0, used.RangeAddress.LastAddress.RowNumber))
            For r = 0 To grid.RowCount - 1
                grid.Rows(r).HeaderCell.Value = CStr(r + 1)
            Next
            For Each cell In sheet.Sheet.CellsUsed()
                ' Cells show their raw value as text, not in their number format as Excel shows
                ' them.
                grid(cell.Address.ColumnNumber - 1, cell.Address.RowNumber - 1).Value = Convert.ToString(Excel.Range.Read(cell))
            Next
        End If
        showing = False
    End Sub

    ''' <summary>A number is written as a Double, anything else, or anything typed into a
    ''' text-formatted ("@") cell, as text.</summary>
    Private Sub CellEdited(sender As Object, e As DataGridViewCellEventArgs)
        If showing OrElse app.ActiveSheet Is Nothing Then Return
        Dim text = Convert.ToString(grid(e.ColumnIndex, e.RowIndex).Value), number As Double
        Dim asText = app.ActiveSheet.Sheet.Cell(e.RowIndex + 1, e.ColumnIndex + 1).Style.NumberFormat.Format = "@"
        ' Only numbers are converted; text that Excel would take as a date, a percentage or
        ' TRUE/FALSE is stored as text here.
        app.ActiveSheet.Cells(e.RowIndex + 1, e.ColumnIndex + 1) = If(Not asText AndAlso Double.TryParse(text, number), CObj(number), text)
    End Sub

    Private Sub CellsSelected(sender As Object, e As EventArgs)
        If showing OrElse app.ActiveSheet Is Nothing OrElse grid.SelectedCells.Count = 0 Then Return
        Dim cells = grid.SelectedCells.Cast(Of DataGridViewCell)()
        Dim top = cells.Min(Function(c) c.RowIndex), left = cells.Min(Function(c) c.ColumnIndex)
        app.ActiveSheet.Cells(top + 1, left + 1).Resize(cells.Max(Function(c) c.RowIndex) - top + 1, cells.Max(Function(c) c.ColumnIndex) - left + 1).Select()
    End Sub

    Private Sub OpenFile(sender As Object, e As EventArgs)
        Using dialog As New OpenFileDialog With {.Filter = "Excel workbook (*.xlsx)|*.xlsx"}
            If dialog.ShowDialog(Me) = DialogResult.OK Then app.Workbooks.Open(dialog.FileName)
        End Using
        ShowSheet()
    End Sub

    Private Sub SaveFile(sender As Object, e As EventArgs)
        If app.ActiveWorkbook Is Nothing Then Return
        Using dialog As New SaveFileDialog With {.Filter = "Excel workbook (*.xlsx)|*.xlsx", .DefaultExt = "xlsx"}
            If dialog.ShowDialog(Me) = DialogResult.OK Then app.ActiveWorkbook.SaveAs(dialog.FileName)
        End Using
        ShowSheet()
    End Sub
End Class
