' Builds and fills asset survey workbooks through the Excel application held in
' Connect.applicationObject. Button1_Click creates a new workbook and, with DZ and CL, adds three
' pairs of sheets for machinery, electronic equipment and vehicles. Each pair has a visible
' summary sheet, with headers on row 4 and records from row 5 down, and a very hidden form
' template. Button2_Click, Button4_Click and Button6_Click each read one summary sheet of the
' active workbook, copy the matching template into a new workbook, and stack one filled form block
' per record on that copy. Sheets are matched only by name, so the names given at creation and the
' names looked up later must stay identical. GetApp turns screen updating, alerts and events off
' around the fill and back on afterwards.
Imports System.Windows.Forms
Imports Microsoft.Office.Interop.Excel
Public Class Form2

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Each click starts a fresh workbook, so the fixed sheet names below never collide with
        ' sheets from an earlier run.
        Dim xlbook As Workbook = Connect.applicationObject.Workbooks.Add
        Connect.applicationObject.DisplayAlerts = False
        ' Right after Workbooks.Add the new workbook is the active one, so xlbook still points to
        ' it. DZ and CL depend on this, because they take ActiveWorkbook instead of receiving
        ' xlbook.
        xlbook = Connect.applicationObject.ActiveWorkbook
        Dim xlWSheet As Worksheet
        Dim str = "机器设备调查统计表"
        ' Worksheets.Add with no arguments inserts the new sheet before the active sheet and makes
        ' it active.
        xlWSheet = xlbook.Worksheets.Add()
        ' Button2_Click finds this sheet by exactly this name; renaming it here breaks the fill
        ' step.
        xlWSheet.Name = str
        '激活工作表 
        xlbook.Worksheets.Item(str).activate()

        xlWSheet.Range("A1:A1").Value2 = "机器设备调查统计表"
        xlWSheet.Range("A2:A2").Value2 = "评估基准日："
        xlWSheet.Range("A3:A3").Value2 = "被评估单位："

        With xlWSheet
            ' Borders cover the header row plus 33 record rows (5 to 37). Button2_Click still
            ' reads any records filled in below row 37.
            .Range("A4:F37").Borders.LineStyle = 1
            .Columns("A:F").ColumnWidth = 20
            .Range("A1:F1").MergeCells = True
            .Range("A1:A1").Rows.RowHeight = 30
            .Range("A1:A1").Font.Size = 18
            .Range("A1:F4").HorizontalAlignment = XlHAlign.xlHAlignCenter
            .Range("A1:F4").VerticalAlignment = XlVAlign.xlVAlignCenter
            ' This column order (A to F) is what Button2_Click reads as arr(j, 1) to arr(j, 6);
            ' reordering these headers changes which value lands in which form cell.
            .Cells(4, 1).VALUE = "设备编号"
            .Cells(4, 2) = "设备名称"
            .Cells(4, 3) = "规格型号"
            .Cells(4, 4) = "制造厂家"
            .Cells(4, 5) = "出厂日期"
            .Cells(4, 6) = "经济寿命年限"
        End With

        Dim Str2 = "机器设备调查表"
        Dim xlWSheet2 As Worksheet
        ' The summary sheet was just activated, so the template is inserted in front of it.
        xlWSheet2 = xlbook.Worksheets.Add()
        xlWSheet2.Name = Str2
        ' A very hidden sheet cannot be unhidden from the Excel sheet list; only code, such as
        ' Button2_Click, shows it, and only for the moment of copying it.
        xlWSheet2.Visible = XlSheetVisibility.xlSheetVeryHidden

        With xlWSheet2
            .Cells(1, 1) = "机器设备状况勘察表"
            .Range("A1:G1").MergeCells = True
            .Range("A1:A1").Rows.RowHeight = 30
            .Range("A1:A1").Font.Size = 18
            .Range("A1:G1").HorizontalAlignment = XlHAlign.xlHAlignCenter
            .Range("A1:G1").VerticalAlignment = XlVAlign.xlVAlignCenter

            ' The text box values are copied into the template only when it is created. Later
            ' edits to the text boxes do not reach an existing template unless Button1 is run
            ' again.
            .Cells(2, 1) = "评估基准日：" & TextBox3.Text
            .Range("A2:G2").MergeCells = True
            .Range("A2:G2").HorizontalAlignment = XlHAlign.xlHAlignCenter
            .Range("A1:G1").VerticalAlignment = XlVAlign.xlVAlignCenter

            .Cells(4, 1) = "被评估单位：" & TextBox2.Text
            .Columns("B:G").ColumnWidth = 14
            .Columns("A:A").ColumnWidth = 4

            ' The merges that follow fix the form layout. In rows 5 to 7 the value cells C, E and
            ' G are left unmerged beside the labels in B, D and F, which is where Button2_Click
            ' writes each record.
            .Range("A5:G25").Borders.LineStyle = 1
            .Range("A5:A9").MergeCells = True
            .Cells(5, 1) = "设备基本情况"
            .Range("A5:G22").WrapText = True
            .Range("C8:G8").MergeCells = True
            .Range("C9:G9").MergeCells = True
            .Range("A10:G10").MergeCells = True
            .Range("A11:B11").MergeCells = True
            .Range("E11:G11").MergeCells = True
            .Range("B12:G12").MergeCells = True
            .Range("B13:G13").MergeCells = True
            .Range("B14:G14").MergeCells = True
            .Range("B15:G15").MergeCells = True
            .Range("B16:G16").MergeCells = True
            .Range("B17:G17").MergeCells = True
            .Range("C18:G18").MergeCells = True
            .Range("C19:G19").MergeCells = True
            .Range("C20:G20").MergeCells = True
            .Range("C21:E21").MergeCells = True
            .Range("C22:G22").MergeCells = True
            .Range("C23:G23").MergeCells = True
            .Range("C24:G24").MergeCells = True
            .Range("C25:G25").MergeCells = True
            .Range("A14:A17").MergeCells = True
            .Range("A18:A22").MergeCells = True
            ' All rows from 4 to 26 get height 20 first, and the later lines raise chosen rows.
            ' Moving this line below them would undo those raised heights.
            .Range("A4:A26").Rows.RowHeight = 20
            .Range("A11:A13").Rows.RowHeight = 55
            .Range("A20:A20").Rows.RowHeight = 40
            .Range("A25:A25").Rows.RowHeight = 45
            .Range("A22:A22").Rows.RowHeight = 30
            .Range("A5").Rows.RowHeight = 30
            .Range("A6").Rows.RowHeight = 30
            .Range("A5:G9").HorizontalAlignment = XlHAlign.xlHAlignCenter
            .Range("A5:G9").VerticalAlignment = XlVAlign.xlVAlignCenter

            ' Labels sit in columns B, D and F; the matching values go into C, E and G (for
            ' example, the label in B5 is followed by the value in C5).
            .Cells(5, 2) = "设备编号"
            .Cells(5, 4) = "设备名称"
            .Cells(5, 6) = "规格型号"
            .Cells(6, 2) = "制造厂家"
            .Cells(6, 4) = "出厂日期"
            .Cells(6, 6) = "购建日期"
            .Cells(7, 2) = "启用日期"
            .Cells(7, 4) = "经济寿命年限"
            .Cells(7, 6) = "设备重量"
            .Cells(8, 2) = "大修情况"
            .Cells(9, 2) = "重大技改情况"

            .Cells(10, 1) = "现场勘察情况："
            .Cells(11, 1) = "技术档案是否齐全"
            .Cells(11, 4) = "最近一次检测时间及检测情况"
            .Cells(12, 1) = "主要技术指标"
            .Cells(13, 1) = "主要组成系统"
            .Cells(14, 1) = "设备目前技术状态"

            .Cells(18, 2) = "使用环境"
            .Cells(18, 1) = "使用情况"
            .Cells(19, 2) = "运行状况"
            .Cells(20, 2) = "工作状态"
            .Cells(21, 2) = "利用率"
            .Cells(22, 2) = "现在可提供的出力及产品质量"

            .Cells(14, 2) = "口  铭牌、标牌完整        口   外表面划伤        口   锈蚀       口   机体变形             "
            .Cells(15, 2) = "口  有缺件     口  运转正常    口  能耗增加      口   噪音增大"
            .Cells(16, 2) = "口  有泄漏     口  压力正常    口  温升正常      口   振动增加"
            .Cells(17, 2) = "其他："

            .Cells(19, 3) = "口   经常超载   口   按额定功率运行    口    轻载"
            .Cells(20, 3) = "口   正常运转   口   在线备用    口    待修    口   在修               口   降精度使用      口   闲置     口  闲置原因"
            .Cells(21, 3) = "班工作：                小时/年"
            .Cells(22, 3) = "可提供原出力的         %；废品率       " & "%"

            .Cells(23, 1) = "功能先进或落后程度"
            .Cells(24, 1) = "日常维修保养情况"
            .Cells(25, 1) = "鉴定意见"

            .Cells(26, 1) = "评估人员："
            ' Spaces are left between the date units so the date can be written in by hand.
            .Cells(26, 4) = "编制日期：     " & "年" & "     " & "月" & "    日"
            .PageSetup.LeftMargin = 35
            .PageSetup.RightMargin = 35
            ' TextBox1's text becomes the page's left header. Worksheet.Copy keeps page setup, so
            ' every printed copy made from this template carries it.
            .PageSetup.LeftHeader = TextBox1.Text
        End With
        ' DZ and CL add their sheet pairs to ActiveWorkbook, so they must run while the workbook
        ' created above is still active. Alerts are restored only after all three pairs exist.
        DZ()
        CL()
        Connect.applicationObject.DisplayAlerts = True
    End Sub

    ''' <summary>
    ''' Turns each machinery record on the summary sheet into one filled copy of the hidden form,
    ''' placed one under another in a new workbook and set up for printing.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim xlbook As Workbook
        Dim xlWSheet As Worksheet
        Dim xlWSheet2 As Worksheet
        xlbook = Connect.applicationObject.ActiveWorkbook
        ' The lookup fails unless the active workbook contains the sheets Button1_Click created,
        ' or sheets with the same names.
        xlWSheet2 = xlbook.Worksheets("机器设备调查表")
        Dim blockrows As Integer
        ' blockrows is how many template rows make up one form block, chosen by Excel major
        ' version. Any other version leaves blockrows at 0.
        Select Case CInt(Connect.applicationObject.Version)
            Case 16
                blockrows = 35
            Case 15
                blockrows = 29
            Case 14
                blockrows = 29
            Case 12
                blockrows = 29
        End Select

        Dim rng As Range
        ' Rows 1 to blockrows of the template form one block; each record pastes exactly this
        ' block.
        rng = xlWSheet2.Range("A1:G" & blockrows)
        ' The summary sheet supplies the records; its header order sets the arr columns used
        ' below.
        xlWSheet = xlbook.Worksheets("机器设备调查统计表")

        Dim arr As Object
        With xlWSheet
            Dim lastrow As Long
            ' Column C alone decides the extent of the data. A result below 5 means there are no
            ' records under header row 4, so the method exits before changing any application
            ' setting or the template.
            lastrow = .Range("C" & .Rows.Count).End(3).Row
            If lastrow < 5 Then
                Exit Sub
            End If
            ' A multi-cell Value returns a 1-based two-dimensional array, so arr(j, k) is sheet
            ' row j and column k. Rows 1 to 4 are kept so that j matches the sheet row; only
            ' columns 1 to 6 are used.
            arr = .Range("a1:o" & lastrow).Value
        End With
        '保证arr在上面赋值
        GetApp(False)
        xlWSheet2.Visible = XlSheetVisibility.xlSheetVisible
        ' Copy with no destination puts the sheet into a new workbook, which becomes active. That
        ' copy is the output sheet, and the block pasted at row 1 overwrites the template layout
        ' that came with it.
        xlWSheet2.Copy()
        xlWSheet2.Visible = XlSheetVisibility.xlSheetVeryHidden


        '将显示设备的工作表起动，激活它以便下面的插入新工作表，保证数据插入到这里。
        Dim xlSheet As Worksheet
        ' The output sheet is taken from ActiveSheet, so nothing may activate another sheet
        ' between the Copy call and this line.
        xlSheet = Connect.applicationObject.ActiveSheet

        Dim irow As Long
        '初始化变量用于定位数据
        irow = 1
        Dim j As Long, z As Long
        ' One block is made per row from 5 to lastrow, including blank rows inside that range.
        For j = 5 To UBound(arr, 1)
            ' The values below are written into the hidden template itself, which keeps the last
            ' record's data after the run.
            With rng
                ' Addresses given through rng.Range are relative to rng's top-left cell, which is
                ' A1, so "C5" here is the sheet cell C5. Column 5 of the record fills E6, G6 and
                ' C7.
                .Range("C5").Value = arr(j, 1)
                .Range("e5").Value = arr(j, 2)
                .Range("G5").Value = arr(j, 3)
                .Range("C6").Value = arr(j, 4)
                .Range("E6").Value = arr(j, 5)
                .Range("G6").Value = arr(j, 5)
                .Range("C7").Value = arr(j, 5)
                .Range("E7").Value = arr(j, 6)
                ' Range.Copy with a destination pastes values, formats and merges, but not row
                ' heights, which the loop below sets.
                .Copy(xlSheet.Range("a" & irow))
                For z = 1 To .Rows.Count
                    ' Example: with irow = 30 and 29 rows, z runs 1 to 29, giving output rows 30
                    ' to 58 the heights of template rows 1 to 29.
                    xlSheet.Range("a" & irow + z - 1).EntireRow.RowHeight = .Range("a" & z).Height
                Next
                ' The block's values are written again directly over the pasted area, which has
                ' the same size through Resize.
                xlSheet.Range("a" & irow).Resize(.Rows.Count, .Columns.Count).Value = .Value
                ' Each record moves down one block. For example, with blockrows = 29 and three
                ' records, blocks start at rows 1, 30 and 59, and irow ends at 88.
                irow = irow + .Rows.Count
            End With
        Next

        ' After the loop irow is one past the last block. Continuing the example in the loop, 88
        ' becomes 87, and the print area becomes a1:g87.
        If irow > 1 Then irow = irow - 1
        ' Range.Copy does not carry column widths, so the output sheet gets its own widths here.
        xlSheet.Columns("B:G").ColumnWidth = 13
        xlSheet.Columns("A:A").ColumnWidth = 4
        xlSheet.PageSetup.PrintArea = "a1:g" & irow
        GetApp(True)
    End Sub

    ''' <summary>
    ''' Sets all three application flags to the same value. No earlier state is saved, so
    ''' GetApp(True) turns them all on even if they were off before the fill.
    ''' </summary>
    Sub GetApp(ByVal key As Boolean)
        With Connect.applicationObject
            .ScreenUpdating = key '关闭屏幕刷新
            .DisplayAlerts = key '关闭警告
            .EnableEvents = key '防止事件发生
        End With
    End Sub

    ''' <summary>
    ''' Builds the electronic equipment summary sheet and its very hidden form template, in the same
    ''' way as Button1_Click, inside the workbook that is active when it is called.
    ''' </summary>
    Private Sub DZ()
        Dim xlbook As Workbook = Connect.applicationObject.ActiveWorkbook
        Dim xlWSheet As Worksheet
        Dim str = "电子设备调查统计表"
        xlWSheet = xlbook.Worksheets.Add()
        xlWSheet.Name = str
        '激活工作表 
        xlbook.Worksheets.Item(str).activate()

        xlWSheet.Range("A1:A1").Value2 = "电子设备调查统计表"
        xlWSheet.Range("A2:A2").Value2 = "评估基准日："
        xlWSheet.Range("A3:A3").Value2 = "被评估单位："

        With xlWSheet
            .Range("A4:F37").Borders.LineStyle = 1
            .Columns("A:F").ColumnWidth = 20
            .Range("A1:F1").MergeCells = True
            .Range("A1:A1").Rows.RowHeight = 30
            .Range("A1:A1").Font.Size = 18
            .Range("A1:F4").HorizontalAlignment = XlHAlign.xlHAlignCenter
            .Range("A1:F4").VerticalAlignment = XlVAlign.xlVAlignCenter
            ' Button4_Click reads these six columns as arr(j, 1) to arr(j, 6) in this order.
            .Cells(4, 1).VALUE = "设备编号"
            .Cells(4, 2) = "设备名称"
            .Cells(4, 3) = "规格型号"
            .Cells(4, 4) = "制造厂家"
            .Cells(4, 5) = "出厂日期"
            .Cells(4, 6) = "经济寿命年限"
        End With

        Dim Str2 = "电子设备调查表"
        Dim xlWSheet2 As Worksheet
        xlWSheet2 = xlbook.Worksheets.Add()
        xlWSheet2.Name = Str2
        xlWSheet2.Visible = XlSheetVisibility.xlSheetVeryHidden

        With xlWSheet2
            .Cells(1, 1) = "电子设备状况勘察表"
            .Range("A1:G1").MergeCells = True
            .Range("A1:A1").Rows.RowHeight = 30
            .Range("A1:A1").Font.Size = 18
            .Range("A1:G1").HorizontalAlignment = XlHAlign.xlHAlignCenter
            .Range("A1:G1").VerticalAlignment = XlVAlign.xlVAlignCenter

            .Cells(2, 1) = "评估基准日：" & TextBox3.Text
            .Range("A2:G2").MergeCells = True
            .Range("A2:G2").HorizontalAlignment = XlHAlign.xlHAlignCenter
            .Range("A1:G1").VerticalAlignment = XlVAlign.xlVAlignCenter

            .Cells(4, 1) = "被评估单位：" & TextBox2.Text
            .Columns("B:G").ColumnWidth = 14
            .Columns("A:A").ColumnWidth = 4



            ' The merges below leave C5, E5, G5, C7, C8, C9, E9 and G9 as the cells Button4_Click
            ' fills. C7 lies inside the merged C7:G7, where it is the top-left cell that shows the
            ' value.
            .Range("A5:G19").Borders.LineStyle = 1
            .Range("A5:A9").MergeCells = True
            .Cells(5, 1) = "设备基本情况"
            .Range("A5:G19").WrapText = True
            .Range("C6:G6").MergeCells = True
            .Range("C7:G7").MergeCells = True
            .Range("A10:G10").MergeCells = True
            .Range("C11:G11").MergeCells = True
            .Range("A11:B11").MergeCells = True
            .Range("C12:G12").MergeCells = True
            .Range("C13:G13").MergeCells = True
            .Range("C14:D14").MergeCells = True
            .Range("F14:G14").MergeCells = True
            .Range("A15:B15").MergeCells = True
            .Range("A16:B16").MergeCells = True
            .Range("A17:B17").MergeCells = True
            .Range("A18:B18").MergeCells = True
            .Range("A19:B19").MergeCells = True
            .Range("A12:A14").MergeCells = True
            .Range("C17:G17").MergeCells = True
            .Range("C18:G18").MergeCells = True
            .Range("C19:G19").MergeCells = True
            ' The base height of 20 is set first; rows 6 and 19 are then raised to 120 and rows 5
            ' and 13 to 30.
            .Range("A4:A26").Rows.RowHeight = 20
            .Range("A6:A6").Rows.RowHeight = 120
            .Range("A19:A19").Rows.RowHeight = 120
            .Range("A13:A13").Rows.RowHeight = 30
            .Range("A5").Rows.RowHeight = 30
            .Range("A5:G9").HorizontalAlignment = XlHAlign.xlHAlignCenter
            .Range("A5:G9").VerticalAlignment = XlVAlign.xlVAlignCenter

            .Cells(5, 2) = "设备编号"
            .Cells(5, 4) = "设备名称"
            .Cells(5, 6) = "规格型号"
            .Cells(6, 2) = "主要配置"
            .Cells(7, 2) = "生产厂家"
            .Cells(8, 2) = "购置日期"
            .Cells(9, 2) = "购置日期"
            .Cells(9, 4) = "启用日期"
            .Cells(9, 6) = "经济寿命年限"

            .Cells(10, 1) = "现场勘察情况："
            .Cells(11, 1) = "主要部件检查"
            .Cells(12, 2) = "使用环境"
            .Cells(12, 1) = "使用情况"
            .Cells(13, 2) = "工作状态"
            .Cells(14, 2) = "利用率"
            .Cells(18, 2) = "使用环境"
            .Cells(18, 1) = "使用情况"
            ' The 口 marks are options to tick for the working state in row 13.
            .Cells(13, 3) = "口   正常使用     口   降级使用      口  待修     口   在修            口   闲置    口    闲置原因:"
            .Cells(15, 1) = "最近修理时间"
            .Cells(16, 1) = "最近改造时间"
            .Cells(17, 1) = "日常维修保养情况"
            .Cells(18, 1) = "功能先进(落后)程度"
            .Cells(19, 1) = "鉴定意见"
            .Cells(20, 1) = "评估人员："
            .Cells(20, 4) = "编制日期：     " & "年" & "     " & "月" & "    日"
            .PageSetup.LeftMargin = 35
            .PageSetup.RightMargin = 35
            .PageSetup.LeftHeader = TextBox1.Text
        End With
    End Sub

    ''' <summary>
    ''' Follows the same flow as Button2_Click but for the electronic equipment pair, with its own
    ''' block size and cell mapping.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim xlbook As Workbook
        Dim xlWSheet As Worksheet
        Dim xlWSheet2 As Worksheet
        xlbook = Connect.applicationObject.ActiveWorkbook
        xlWSheet2 = xlbook.Worksheets("电子设备调查表")
        Dim blockrows As Integer
        ' The template's last written row is 20, so a block of 26 or 32 rows includes empty rows
        ' that separate one form from the next.
        Select Case CInt(Connect.applicationObject.Version)
            Case 16
                blockrows = 32
            Case 15
                blockrows = 26
            Case 14
                blockrows = 26
            Case 12
                blockrows = 26
        End Select

        Dim rng As Range
        rng = xlWSheet2.Range("A1:G" & blockrows)
        xlWSheet = xlbook.Worksheets("电子设备调查统计表")

        Dim arr As Object
        With xlWSheet
            Dim lastrow As Long
            lastrow = .Range("C" & .Rows.Count).End(3).Row
            If lastrow < 5 Then
                Exit Sub
            End If
            arr = .Range("a1:o" & lastrow).Value
        End With
        '保证arr在上面赋值
        GetApp(False)
        xlWSheet2.Visible = XlSheetVisibility.xlSheetVisible
        xlWSheet2.Copy()
        xlWSheet2.Visible = XlSheetVisibility.xlSheetVeryHidden


        '将显示设备的工作表起动，激活它以便下面的插入新工作表，保证数据插入到这里。
        Dim xlSheet As Worksheet
        xlSheet = Connect.applicationObject.ActiveSheet

        Dim irow As Long
        '初始化变量用于定位数据
        irow = 1
        Dim j As Long, z As Long
        For j = 5 To UBound(arr, 1)
            With rng
                ' Column 5 fills C8, C9 and E9; column 6 goes to G9, beside its label in F9.
                .Range("C5").Value = arr(j, 1)
                .Range("e5").Value = arr(j, 2)
                .Range("G5").Value = arr(j, 3)
                .Range("G9").Value = arr(j, 6)
                .Range("C7").Value = arr(j, 4)
                .Range("C8").Value = arr(j, 5)
                .Range("C9").Value = arr(j, 5)
                .Range("E9").Value = arr(j, 5)
                .Copy(xlSheet.Range("a" & irow))
                For z = 1 To .Rows.Count
                    xlSheet.Range("a" & irow + z - 1).EntireRow.RowHeight = .Range("a" & z).Height
                Next
                xlSheet.Range("a" & irow).Resize(.Rows.Count, .Columns.Count).Value = .Value
                irow = irow + .Rows.Count
            End With
        Next

        If irow > 1 Then irow = irow - 1
        xlSheet.Columns("B:G").ColumnWidth = 13
        xlSheet.Columns("A:A").ColumnWidth = 4
        xlSheet.PageSetup.PrintArea = "a1:g" & irow
        GetApp(True)
    End Sub

    ''' <summary>
    ''' Builds the vehicle summary sheet (eight columns, A to H) and its ten-column (A to J) very
    ''' hidden form template in the active workbook.
    ''' </summary>
    Private Sub CL()
        Dim xlbook As Workbook = Connect.applicationObject.ActiveWorkbook
        Dim xlWSheet As Worksheet
        Dim str = "车辆调查统计表"
        xlWSheet = xlbook.Worksheets.Add()
        xlWSheet.Name = str
        '激活工作表 
        xlbook.Worksheets.Item(str).activate()

        xlWSheet.Range("A1:A1").Value2 = "车辆调查统计表"
        xlWSheet.Range("A2:A2").Value2 = "评估基准日："
        xlWSheet.Range("A3:A3").Value2 = "被评估单位："

        With xlWSheet
            ' Borders cover header row 4 and rows 5 to 37 across all eight columns.
            .Range("A4:H37").Borders.LineStyle = 1
            .Columns("A:H").ColumnWidth = 20
            .Range("A1:H1").MergeCells = True
            .Range("A1:A1").Rows.RowHeight = 30
            .Range("A1:A1").Font.Size = 18
            .Range("A1:H4").HorizontalAlignment = XlHAlign.xlHAlignCenter
            .Range("A1:H4").VerticalAlignment = XlVAlign.xlVAlignCenter
            ' Button6_Click reads these eight columns as arr(j, 1) to arr(j, 8) in this order.
            .Cells(4, 1).VALUE = "序号"
            .Cells(4, 2) = "牌照号"
            .Cells(4, 3) = "名称及型号"
            .Cells(4, 4) = "制造厂家"
            .Cells(4, 5) = "已行驶里程"
            .Cells(4, 6) = "规定行驶里程"
            .Cells(4, 7) = "规定使用年限"
            .Cells(4, 8) = "出厂日期"
        End With

        Dim Str2 = "车辆调查表"
        Dim xlWSheet2 As Worksheet
        xlWSheet2 = xlbook.Worksheets.Add()
        xlWSheet2.Name = Str2
        xlWSheet2.Visible = XlSheetVisibility.xlSheetVeryHidden

        With xlWSheet2
            .Cells(1, 1) = "车辆调查表"
            .Range("A1:J1").MergeCells = True
            .Range("A1:A1").Rows.RowHeight = 30
            .Range("A1:A1").Font.Size = 18
            .Range("A1:J1").HorizontalAlignment = XlHAlign.xlHAlignCenter
            .Range("A1:J1").VerticalAlignment = XlVAlign.xlVAlignCenter

            .Cells(2, 1) = "评估基准日：" & TextBox3.Text
            .Range("A2:J2").MergeCells = True
            .Range("A2:J2").HorizontalAlignment = XlHAlign.xlHAlignCenter
            .Range("A1:J2").VerticalAlignment = XlVAlign.xlVAlignCenter

            .Cells(4, 1) = "被评估单位：" & TextBox2.Text
            ' In the merges below, D5, F5:G5, I5:J5, D6, F6:G6, I6:J6, D7:G7 and I7:J7 stay as
            ' value slots beside their labels. I7:J7 and I8:J8 are merged twice, which has no
            ' further effect.
            .Range("A5:J26").Borders.LineStyle = 1
            .Range("F5:G5").MergeCells = True
            .Range("F6:G6").MergeCells = True
            .Range("I5:J5").MergeCells = True
            .Range("I6:J6").MergeCells = True
            .Range("I7:J7").MergeCells = True
            .Range("I8:J8").MergeCells = True
            .Range("A5:A10").MergeCells = True
            .Range("B5:C5").MergeCells = True
            .Range("B6:C6").MergeCells = True
            .Range("B7:C7").MergeCells = True
            .Range("B8:C8").MergeCells = True
            .Range("B9:C9").MergeCells = True
            .Range("B10:C10").MergeCells = True
            .Range("D7:G7").MergeCells = True
            .Range("I7:J7").MergeCells = True
            .Range("D8:G8").MergeCells = True
            .Range("I8:J8").MergeCells = True
            .Range("D9:J9").MergeCells = True
            .Range("D10:J10").MergeCells = True
            .Range("A11:J11").MergeCells = True
            .Range("A12:A23").MergeCells = True
            .Range("B12:B14").MergeCells = True
            .Range("E14:J14").MergeCells = True
            .Range("B15:B16").MergeCells = True
            .Range("E16:J16").MergeCells = True
            .Range("B17:B18").MergeCells = True
            .Range("D18:J18").MergeCells = True
            .Range("B19:B21").MergeCells = True
            .Range("H20:J20").MergeCells = True
            .Range("D21:F21").MergeCells = True
            .Range("H21:J21").MergeCells = True
            .Range("B22:B23").MergeCells = True
            .Range("C23:J23").MergeCells = True
            .Range("A24:B26").MergeCells = True
            .Range("C24:J26").MergeCells = True
            ' Rows 5 to 27 get height 20 and font size 10 first; the later lines override single
            ' rows.
            .Range("A5:A27").Rows.RowHeight = 20
            .Range("A5:J27").Font.Size = 10
            .Range("A6").Rows.RowHeight = 35
            .Range("A14:A15").Rows.RowHeight = 35
            .Range("A22").Rows.RowHeight = 35
            ' Later width settings override earlier ones. The final widths are A=3, B=5, C=10,
            ' D=5, E=12, F=4, G=10, H=17, I=10 and J=4.
            .Columns("A").ColumnWidth = 3
            .Columns("B:J").ColumnWidth = 10
            .Columns("E").ColumnWidth = 12
            .Columns("H").ColumnWidth = 17
            .Columns("B").ColumnWidth = 5
            .Columns("D").ColumnWidth = 5
            .Columns("F").ColumnWidth = 4
            .Columns("J").ColumnWidth = 4
            .Columns("I").ColumnWidth = 10
            .Range("A5").Rows.RowHeight = 30
            .Range("A13").Rows.RowHeight = 30
            .Range("A17").Rows.RowHeight = 30
            .Range("A21").Rows.RowHeight = 30
            .Range("A5:J26").WrapText = True

            .Cells(5, 1) = "车辆基本情况"
            .Cells(5, 2) = "明细表序号"
            .Cells(5, 5) = "车辆牌照号牌"
            .Cells(5, 8) = "车辆名称及规格型号"
            .Cells(6, 2) = "规定使用年限"
            .Cells(6, 5) = "规定行驶里程（公里）"
            .Cells(6, 8) = "已行驶里程（公里)"
            .Cells(7, 2) = "生产厂家"
            .Cells(7, 8) = "购置/启用日期"
            .Cells(8, 2) = "耗  油  量"
            .Cells(8, 8) = "是否达到环保要求"
            .Cells(9, 2) = "改装情况"
            .Cells(10, 2) = "大修内容及情况"

            .Cells(11, 1) = "现场查勘情况："
            .Cells(12, 1) = "车辆目前技术状况"
            .Cells(12, 2) = "外型车身部分"
            .Cells(12, 3) = "颜色"
            .Cells(12, 5) = "光      泽"
            .Cells(12, 7) = "退      色"
            .Cells(12, 9) = "锈      蚀"
            .Cells(13, 3) = "有否被碰撞"
            .Cells(13, 5) = "严重程度"
            .Cells(13, 7) = "修      复"
            .Cells(13, 9) = "车灯是否齐全"
            .Cells(14, 3) = "前、后保险杠是否完整"
            .Cells(14, 5) = "其他："
            .Cells(15, 2) = "车内装饰部分"
            .Cells(15, 3) = "装璜程度"
            .Cells(15, 5) = "颜     色"
            .Cells(15, 7) = "清      洁"
            .Cells(15, 9) = "仪表是否齐全有效"
            .Cells(16, 3) = "座位是否完整"
            .Cells(16, 5) = "其他："
            .Cells(17, 2) = "发动机总成"
            .Cells(17, 3) = "动力状况评分"
            .Cells(17, 5) = "有否更换部件"
            .Cells(17, 7) = "有否修补现象"
            .Cells(17, 9) = "有否替代部件"
            .Cells(18, 3) = "漏油现象"
            .Cells(18, 4) = "    口  严重           口   一般            口   轻微"
            .Cells(19, 2) = "底盘各部分"
            .Cells(19, 3) = "有否变形"
            .Cells(19, 5) = "有否异响"
            .Cells(19, 7) = "变速箱状况"
            .Cells(19, 9) = "后桥状况"
            .Cells(20, 3) = "前桥状况"
            .Cells(20, 5) = "传动状况"
            .Cells(20, 7) = "漏油现象"
            .Cells(20, 8) = " 口   严重    口  一般      口  轻微"
            .Cells(21, 3) = "转向系统情况"
            .Cells(21, 7) = "制动系统情况"
            .Cells(22, 2) = "电器系统"
            .Cells(22, 3) = "电源系统是否工作正常"
            .Cells(22, 5) = "发动机点火器是否工作正常"
            .Cells(22, 7) = "空调系统是否有效"
            .Cells(22, 9) = "音响系统是否正常工作"
            .Cells(23, 3) = "其他："
            .Cells(24, 1) = "评定意见"
            .Cells(27, 1) = "评估人员签字："
            .Cells(27, 7) = " " & "编制日期：" & "     年" & "     月" & "    日"
            ' Alignment is set after the labels are written, and the four left-aligned cells are
            ' set last so they override the centring.
            .Range("A5:J26").HorizontalAlignment = XlHAlign.xlHAlignCenter
            .Range("A5:J26").VerticalAlignment = XlVAlign.xlVAlignCenter
            .Range("A11").HorizontalAlignment = XlHAlign.xlHAlignLeft
            .Range("E14").HorizontalAlignment = XlHAlign.xlHAlignLeft
            .Range("E16").HorizontalAlignment = XlHAlign.xlHAlignLeft
            .Range("C23").HorizontalAlignment = XlHAlign.xlHAlignLeft
            ' This template sets no page margins here, unlike the other two templates.
            .PageSetup.LeftHeader = TextBox1.Text
        End With
    End Sub

    ''' <summary>
    ''' Follows the same flow as Button2_Click for the vehicle pair, over ten columns.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim xlbook As Workbook
        Dim xlWSheet As Worksheet
        Dim xlWSheet2 As Worksheet
        xlbook = Connect.applicationObject.ActiveWorkbook
        xlWSheet2 = xlbook.Worksheets("车辆调查表")
        Dim blockrows As Integer
        ' The template's last written row is 27, so each block of 34 or 40 rows ends with empty
        ' spacer rows.
        Select Case CInt(Connect.applicationObject.Version)
            Case 16
                blockrows = 40
            Case 15
                blockrows = 34
            Case 14
                blockrows = 34
            Case 12
                blockrows = 34
        End Select

        Dim rng As Range
        rng = xlWSheet2.Range("A1:J" & blockrows)
        xlWSheet = xlbook.Worksheets("车辆调查统计表")

        Dim arr As Object
        With xlWSheet
            Dim lastrow As Long
            lastrow = .Range("C" & .Rows.Count).End(3).Row
            If lastrow < 5 Then
                Exit Sub
            End If
            ' Reads columns A to J into arr; only columns 1 to 8 are used.
            arr = .Range("a1:J" & lastrow).Value
        End With
        '保证arr在上面赋值
        GetApp(False)
        xlWSheet2.Visible = XlSheetVisibility.xlSheetVisible
        xlWSheet2.Copy()
        xlWSheet2.Visible = XlSheetVisibility.xlSheetVeryHidden

        '将显示设备的工作表起动，激活它以便下面的插入新工作表，保证数据插入到这里。
        Dim xlSheet As Worksheet
        xlSheet = Connect.applicationObject.ActiveSheet

        Dim irow As Long
        '初始化变量用于定位数据
        irow = 1
        Dim j As Long, z As Long
        For j = 5 To UBound(arr, 1)
            With rng
                ' Values go to the top-left cell of each merged slot. For example, F5 shows across
                ' F5:G5.
                .Range("D5").Value = arr(j, 1)
                .Range("F5").Value = arr(j, 2)
                .Range("I5").Value = arr(j, 3)
                .Range("I6").Value = arr(j, 5)
                .Range("F6").Value = arr(j, 6)
                .Range("I7").Value = arr(j, 8)

                .Range("D7").Value = arr(j, 4)
                .Range("D6").Value = arr(j, 7)
                .Copy(xlSheet.Range("A" & irow))
                For z = 1 To .Rows.Count
                    xlSheet.Range("a" & irow + z - 1).EntireRow.RowHeight = .Range("a" & z).Height
                Next
                xlSheet.Range("a" & irow).Resize(.Rows.Count, .Columns.Count).Value = .Value
                irow = irow + .Rows.Count
            End With

        Next

        If irow > 1 Then irow = irow - 1
        ' Widths are set again because Range.Copy does not carry them. They match the template
        ' except H (16 instead of 17) and I (9 instead of 10).
        With xlSheet
            .Columns("A").ColumnWidth = 3
            .Columns("B:J").ColumnWidth = 10
            .Columns("E").ColumnWidth = 12
            .Columns("H").ColumnWidth = 16
            .Columns("B").ColumnWidth = 5
            .Columns("D").ColumnWidth = 5
            .Columns("F").ColumnWidth = 4
            .Columns("J").ColumnWidth = 4
            .Columns("I").ColumnWidth = 9

        End With
        ' irow was already reduced to the last used row, so the print area ends at the bottom of
        ' the last block, in column J.
        xlSheet.PageSetup.PrintArea = "a1:J" & irow
        GetApp(True)
    End Sub

End Class
