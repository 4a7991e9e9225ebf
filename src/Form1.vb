''' <summary>
''' Builds, in a new Excel workbook reached through Connect.applicationObject, two summary sheets
''' and two very hidden letter templates, one pair for account-balance confirmation letters and one
''' for bank confirmation letters, and later generates printable letter sheets from the filled
''' summary rows. Button1 creates the account summary and its template, fills the fixed text from
''' the form's text boxes, and then calls JBQ to create the bank pair. Button2 and Button4 read the
''' summary rows into an array, write each row's values into the template's cells, and stack one
''' copy of the template per row on a sheet in a new workbook, then set a print area over the
''' stacked blocks. The generators find sheets by the exact names Button1 and JBQ give them, so they
''' only work while a workbook built by Button1 is active. GetApp switches screen updating, alerts
''' and events off around the copy loops and back on afterwards.
''' </summary>
Public Class Form1
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim nx As Microsoft.Office.Interop.Excel.Workbook
        ' Workbooks.Add makes the new book the active one, so the later reassignment from
        ' ActiveWorkbook still refers to it, and all four sheets are built there.
        nx = Connect.applicationObject.Workbooks.Add()
        ' Alerts stay off after this handler returns; only GetApp(True) at the end of a generator
        ' turns them back on.
        Connect.applicationObject.DisplayAlerts = False
        nx = Connect.applicationObject.ActiveWorkbook
        Dim wxlg1, wxlg2 As Microsoft.Office.Interop.Excel.Worksheet
        Dim sh1, sh2 As String

        sh1 = "往来款询证函发函统计表"
        ' Worksheets.Add inserts and activates a new sheet. Button2 looks up this exact name, so
        ' renaming the sheet stops letter generation.
        wxlg1 = nx.Worksheets.Add()
        wxlg1.Name = sh1
        nx.Worksheets(sh1).ACTIVATE
        wxlg1.Range("A1:A1").Value2 = "往来款询证函发函情况统计表"
        wxlg1.Range("A1:I2").MergeCells = True
        wxlg1.Range("A1:A1").Rows.RowHeight = 30
        wxlg1.Range("A1:A1").Font.Size = 18
        wxlg1.Range("A1:I1").HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter
        wxlg1.Range("A1:I1").VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter
        ' Row 3 holds the assessed unit's name and row 4 the header row, so entries start at row
        ' 5, which is where Button2 begins reading.
        wxlg1.Cells(3, 1) = TextBox1.Text
        wxlg1.Range("A4:A4").Rows.RowHeight = 40
        wxlg1.Range("A4:I4").Interior.ColorIndex = 8
        ' Rows 5 to 37 are ruled for entries, but Button2 reads down to the last filled row of
        ' column B, not just to row 37.
        wxlg1.Range("A4:I37").Borders.LineStyle = 1
        wxlg1.Columns("G:H").ColumnWidth = 15
        wxlg1.Rows(4).WRAPTEXT = True
        wxlg1.Range("A4:I4").HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter
        wxlg1.Range("A4:I4").VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter
        ' Column positions matter because Button2 reads by index: C is the letter number, E the
        ' addressee, B the account subject, F the business content, and G and H the two balance
        ' directions.
        With wxlg1
            .Cells(4, 1).VALUE = "流水号"
            .Cells(4, 2) = "科目名称"
            .Cells(4, 3) = "发函编号"
            .Cells(4, 4) = "明细表    序号"
            .Cells(4, 5) = "户名"
            .Cells(4, 6) = "业务内容"
            .Cells(4, 7) = "贵单位欠       本公司(元)"
            .Cells(4, 8) = "本公司欠       贵单位(元)"
            .Cells(4, 9) = "备注"
        End With

        sh2 = "往来款询证函"
        wxlg2 = nx.Worksheets.Add()
        wxlg2.Name = sh2
        ' A very hidden sheet can't be unhidden from Excel's sheet menu; the generators make it
        ' visible only for the moment they copy it.
        wxlg2.Visible = Microsoft.Office.Interop.Excel.XlSheetVisibility.xlSheetVeryHidden
        wxlg2.Range("A1:A1").Value = "往来款询证函"
        wxlg2.Range("A1:A1").Font.Size = 16
        wxlg2.Range("A1:A1").Font.Name = "黑体"
        wxlg2.Range("A1:G2").MergeCells = True
        wxlg2.Range("A1:G2").HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter
        wxlg2.Range("A1:G2").VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter
        ' D4 and D5 are labels only. Button2 writes each letter's number into E5 and the addressee
        ' into B6, beside the label in A6.
        wxlg2.Cells(4, 4) = "被评估单位：" & TextBox1.Text
        wxlg2.Cells(5, 4) = "发函  编号："
        wxlg2.Columns("B:G").ColumnWidth = 12

        wxlg2.Cells(6, 1) = "致："
        wxlg2.Cells(6, 2) = wxlg1.Range("E5:E5")

        wxlg2.Range("A7:G7").MergeCells = True
        wxlg2.Range("A3:A6").Rows.RowHeight = 20
        ' Rows 7 and 8 are merged across A:G with justified alignment and a height of 45, so the
        ' long paragraphs wrap inside the merged area.
        wxlg2.Cells(7, 1) = "    " & TextBox6.Text & "正在接受委托对" & TextBox1.Text & "进行资产评估,按照资产评估准则的要求，应当询证" & TextBox1.Text & "与贵单位的往来账款数额。"
        wxlg2.Range("A7:A7").HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignJustify
        wxlg2.Range("A7:A7").VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter
        wxlg2.Range("A8:G8").MergeCells = True
        wxlg2.Range("A7:A8").Rows.RowHeight = 45
        wxlg2.Cells(8, 1) = "　　下列数据出自" & TextBox1.Text & "账簿记录，如与贵单位记录相符，请在本函下端<数据证明无误处签章（签字）证明； 如有不符，请在数据不符及需加说明事项>处详为指正并签章（签字）。回函直接寄至如下地址："
        wxlg2.Range("A8:A8").HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignJustify
        wxlg2.Range("A8:A8").VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter
        wxlg2.Range("B9:G9").MergeCells = True
        ' Rows 9 to 11 carry the reply contact, address and agency name from TextBox8, 9, 10, 7
        ' and 6.
        wxlg2.Cells(9, 2) = "收件人：" & TextBox8.Text & "；联系方式：" & TextBox9.Text & "；电子邮箱：" & TextBox10.Text
        wxlg2.Range("A9:A12").Rows.RowHeight = 20
        wxlg2.Range("A13:A13").Rows.RowHeight = 30
        wxlg2.Rows(13).WRAPTEXT = True
        wxlg2.Range("B10:G10").MergeCells = True
        wxlg2.Cells(10, 2) = "回函地址：" & TextBox7.Text
        wxlg2.Range("B11:G11").MergeCells = True
        wxlg2.Cells(11, 2) = "机构名称：" & TextBox6.Text
        wxlg2.Range("B13:G13").MergeCells = True
        ' TextBox4 is the cutoff date. It also goes into C17, the date column of the balance row.
        wxlg2.Cells(13, 2) = "截止基准日：" & TextBox4.Text & "," & TextBox1.Text & "与贵单位往来账户余额显示如下："
        wxlg2.Cells(15, 7) = "单位：人民币元"
        wxlg2.Range("A16:A17").Rows.RowHeight = 40
        wxlg2.Cells(16, 2) = "科目名称"
        wxlg2.Cells(16, 3) = "截止日期"
        wxlg2.Cells(16, 4) = "业务内容"
        wxlg2.Cells(16, 5) = "贵单位     欠本公司"
        wxlg2.Cells(16, 6) = "本公司     欠贵单位"
        wxlg2.Cells(16, 7) = "备注"
        wxlg2.Range("A16:G16").Font.Size = 10.5
        wxlg2.Range("A16:G16").Font.Name = "黑体"
        wxlg2.Rows(16).WRAPTEXT = True
        wxlg2.Range("B16:G17").HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter
        wxlg2.Range("B16:G17").VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter
        ' Row 17 is the only balance row. C17 keeps this date in every letter, while Button2
        ' overwrites B17, D17, E17 and F17 for each summary row.
        wxlg2.Cells(17, 3) = TextBox4.Text
        wxlg2.Range("B16:G17").Borders.LineStyle = 1
        wxlg2.Range("B19:G19").MergeCells = True
        wxlg2.Range("A19:A19").Rows.RowHeight = 40
        wxlg2.Cells(19, 2) = "    本函仅为复核账目之用，并非催款结算。若款项在上述日期之后已经付清，仍请及时函复为盼。"
        wxlg2.Range("B19:B19").HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignJustify
        wxlg2.Range("B19:B19").VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter
        wxlg2.Range("A6:G15").Font.Size = 12
        wxlg2.Range("A19:G37").Font.Size = 12
        wxlg2.Cells(22, 4) = "被评估单位：(签章)"
        wxlg2.Cells(22, 7) = "日期：" & TextBox5.Text
        wxlg2.Cells(27, 2) = "结论：１、数据证明无误"
        wxlg2.Cells(27, 5) = "结论：2、数据不符及需加说明事项"
        ' The bottom border under row 26 and the right border down D27:D37 split the reply area
        ' into a left half for agreement and a right half for differences, each with its own
        ' signature and date at row 36.
        wxlg2.Range("B26:G26").Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = 1
        wxlg2.Range("D27:D37").Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeRight).LineStyle = 1
        wxlg2.Cells(36, 2) = "贵单位签章："
        wxlg2.Cells(36, 5) = "贵单位签章："
        wxlg2.Cells(36, 3) = "日期："
        wxlg2.Cells(36, 6) = "日期："
        wxlg2.Range("G15:G15").HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight
        wxlg2.Range("G22:G22").HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight
        wxlg2.Range("B36:F36").HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight

        ' JBQ builds the bank summary and bank template in the same workbook, which is still the
        ' active one.
        JBQ()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Dim nx As Microsoft.Office.Interop.Excel.Workbook
        Dim letterSheet, tongjib, sh1 As Microsoft.Office.Interop.Excel.Worksheet
        Dim copyrange As Microsoft.Office.Interop.Excel.Range
        Dim arr(,) As Object
        Dim i As Long, blockrows, ver As Int32


        nx = Connect.applicationObject.ActiveWorkbook
        ' Both sheets are found by name, so the active workbook must be one that Button1 built;
        ' otherwise the lookup fails before anything is generated.
        letterSheet = nx.Worksheets("往来款询证函")
        ' The block height depends on the Excel version. Any version other than 12, 14, 15 or 16
        ' leaves blockrows at 0, and the address becomes "A1:G0".
        ver = Connect.applicationObject.Version

        If ver = 16 Then
            blockrows = 42
        End If
        If ver = 15 Then
            blockrows = 38
        End If
        If ver = 14 Then
            blockrows = 37
        End If
        If ver = 12 Then
            blockrows = 37
        End If

        ' The block starts at A1, so relative addresses such as .Range("e5") inside it are the
        ' same as the sheet's own addresses.
        copyrange = letterSheet.Range("A1:G" & blockrows)
        tongjib = nx.Worksheets("往来款询证函发函统计表")
        With tongjib
            Dim crowid As Long
            ' Rows 1 to 4 are title and header rows, so a row number below 5 means there are no
            ' entries and nothing is generated.
            crowid = .Range("b" & .Rows.Count).End(3).Row

            If crowid < 5 Then
                Exit Sub
            End If

            ' Value on a multi-cell range returns a 1-based 2-D array, so arr(i, 3) is column C of
            ' sheet row i. Reading up to column M includes column J, which is used as a skip flag
            ' below.
            arr = .Range("a1:m" & crowid).Value
        End With

        ' Screen updating, alerts and events stay off until GetApp(True), so each GetApp(False)
        ' needs a matching GetApp(True).
        GetApp(False)
        letterSheet.Visible = Microsoft.Office.Interop.Excel.XlSheetVisibility.xlSheetVisible
        ' Copy with no destination puts the copy into a new workbook and makes it active, which is
        ' why ActiveSheet below picks up that copy as the output sheet.
        letterSheet.Copy()
        letterSheet.Visible = Microsoft.Office.Interop.Excel.XlSheetVisibility.xlSheetVeryHidden
        sh1 = Connect.applicationObject.ActiveSheet

        Dim j As Long = 1

        For i = 5 To UBound(arr, 1)
            ' A blank cell reads as Empty, which compares equal to "". Rows that have anything in
            ' column J get no letter.
            If arr(i, 10) = "" Then
                With copyrange
                    ' The values are written into the hidden template itself, so after the loop it
                    ' still holds the last letter's data.
                    .Range("e5").Value = arr(i, 3)
                    .Range("b6").Value = arr(i, 5)
                    .Range("b17").Value = arr(i, 2)
                    .Range("d17").Value = arr(i, 6)
                    .Range("e17").Value = arr(i, 7)
                    .Range("f17").Value = arr(i, 8)

                    ' Copying through the clipboard with xlPasteAll brings the merges, borders,
                    ' fonts and alignment of the block to the output position.
                    .Copy()
                    sh1.Range("a" & j).PasteSpecial(Microsoft.Office.Interop.Excel.XlPasteType.xlPasteAll, Microsoft.Office.Interop.Excel.XlPasteSpecialOperation.xlPasteSpecialOperationNone)

                    ' Pasting a range does not carry row heights, so each height is copied one row
                    ' at a time. Template row x lands on output row j+x-1; for example, with j =
                    ' 43, template row 1 goes to row 43.
                    For x As Long = 1 To .Rows.Count
                        sh1.Range("A" & j + x - 1).EntireRow.RowHeight = .Range("A" & x).Height
                    Next
                    ' Writes the block's current values over the pasted block, sized exactly to
                    ' copyrange.
                    sh1.Range("a" & j).Resize(.Rows.Count, .Columns.Count).Value = .Value
                    j = j + .Rows.Count
                End With
            End If
        Next
        ' j points one row past the last block. With blockrows 42 and three letters, the blocks
        ' start at rows 1, 43 and 85, j ends at 127, and the print area ends at 126.
        j = IIf(j > 1, j - 1, j)
        sh1.PageSetup.PrintArea = "a1:g" & j
        ' Restores screen updating, alerts and events switched off by GetApp(False).
        GetApp(True)
    End Sub

    ''' <summary>
    ''' False turns screen updating, alerts and events off; True turns them back on.
    ''' </summary>
    Sub GetApp(key As Boolean)
        With Connect.applicationObject
            .ScreenUpdating = key
            .DisplayAlerts = key
            .EnableEvents = key
        End With
    End Sub

    ''' <summary>
    ''' Creates the bank summary and bank letter template in the active workbook. Button4 looks up
    ''' both sheet names and reads the summary columns by position, so the names and column order
    ''' must stay as they are.
    ''' </summary>
    Private Sub JBQ()

        Dim nx As Microsoft.Office.Interop.Excel.Workbook
        Dim wxlg, wxlg2 As Microsoft.Office.Interop.Excel.Worksheet
        Dim sh, sh2 As String

        nx = Connect.applicationObject.ActiveWorkbook

        sh = "银行询证函统计表"
        wxlg = nx.Worksheets.Add()
        wxlg.Name = sh
        ' Select only works on the active sheet, so the summary is activated before D5:D60 is
        ' selected.
        nx.Worksheets(sh).ACTIVATE
        wxlg.Range("A1:A1").Value2 = "银行询证函发函情况统计表"
        With wxlg
            .Range("D5:D60").Select()
            ' Text format keeps account numbers exactly as typed; otherwise Excel would convert
            ' them to numbers, dropping leading zeros and rounding long digit strings.
            Connect.applicationObject.Selection.NumberFormatLocal = "@"
            .Range("A1:K1").MergeCells = True
            .Range("A1:A1").Rows.RowHeight = 30
            .Range("A1:A1").Font.Size = 18
            .Range("A1:I1").HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter
            .Range("A1:I1").VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter
            .Cells(3, 1) = TextBox1.Text
            .Range("A4:A4").Rows.RowHeight = 40
            .Range("A4:K4").Interior.ColorIndex = 8
            .Range("A4:K37").Borders.LineStyle = 1
            .Columns("C:D").ColumnWidth = 20
            .Columns("J:K").ColumnWidth = 20
            .Columns("H:H").ColumnWidth = 20
            .Rows(4).WRAPTEXT = True
            .Range("A4:K4").HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter
            .Range("A4:K4").VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter
            .Cells(4, 1).VALUE = "序号"
            .Cells(4, 2) = "发函编号"
            .Cells(4, 3) = "账户名称"
            .Cells(4, 4) = "银行存款账号"
            .Cells(4, 5) = "存款币种"
            .Cells(4, 6) = "存款性质（基本户/一般户/临时户）"
            .Cells(4, 7) = "银行存款余额"
            .Cells(4, 8) = "银行借款账号"
            .Cells(4, 9) = "借款币种"
            .Cells(4, 10) = "银行借款余额"
            .Cells(4, 11) = "银行联系人（电话）：地址"
        End With

        sh2 = "银行款询证函"
        wxlg2 = nx.Worksheets.Add()
        wxlg2.Name = sh2
        With wxlg2
            .Range("A1:A1").Value = "银行询证函"
            .Range("A1:A1").Font.Size = 16
            .Range("A1:A1").Font.Name = "黑体"
            .Range("A1:G1").MergeCells = True
            .Range("A1:G1").HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter
            .Range("A1:G1").VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter
            .Range("A1:A1").Rows.RowHeight = 30
            .Cells(3, 3) = "被评估单位：" & TextBox1.Text
            .Cells(4, 4) = "发函  编号："
            .Columns("B:G").ColumnWidth = 12
            .Cells(5, 1) = "致："
            .Cells(5, 2) = wxlg.Range("E5:E5")
            .Range("A6:G6").MergeCells = True
            .Range("A3:A5").Rows.RowHeight = 20
            .Cells(6, 1) = "    " & TextBox6.Text & "正在接受委托对" & TextBox1.Text & "进行资产评估,按照资产评估准则的要求，应当询证" & TextBox1.Text & "与贵行的银行存款、银行借款数额。"
            .Range("A6:A7").HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignJustify
            .Range("A6:A7").VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter
            .Range("A7:G7").MergeCells = True
            .Range("A6:A7").Rows.RowHeight = 40
            .Cells(7, 1) = "　　下列数据出自" & TextBox1.Text & "账簿记录，如与贵行记录相符，请在本函下端<数据证明无误>处签章（签字）证明； 如有不符，请在<数据不符及需加说明事项>处详为指正并签章（签字）。回函直接寄至如下地址："
            .Range("B8:G8").MergeCells = True
            .Cells(8, 2) = "收件人：" & TextBox8.Text & "；联系方式：" & TextBox9.Text & "；电子邮箱：" & TextBox10.Text
            .Range("A8:A11").Rows.RowHeight = 15
            .Range("A12:A12").Rows.RowHeight = 30
            .Rows(12).WRAPTEXT = True
            .Range("B9:G9").MergeCells = True
            .Cells(9, 2) = "回函地址：" & TextBox7.Text
            .Range("B10:G10").MergeCells = True
            .Cells(10, 2) = "机构名称：" & TextBox6.Text
            .Range("B12:G12").MergeCells = True
            .Cells(12, 2) = "截止基准日：" & TextBox4.Text & "," & TextBox1.Text & "在贵行开设的银行存款、银行借款账户余额列示如下："
            .Cells(14, 2) = "1、银行存款"
            .Range("B14:B14").Font.Size = 12
            .Range("B14:B14").Font.Name = "黑体"
            .Range("A17:G24").Font.Size = 10
            .Range("A17:A17").Rows.RowHeight = 40
            .Range("A18:A18").Rows.RowHeight = 20
            .Cells(16, 2) = "账户名称"
            .Cells(16, 3) = "账号"
            .Cells(16, 4) = "币种"
            .Cells(16, 5) = "账户性质"
            .Cells(16, 6) = "余额"
            .Cells(16, 7) = "备注"
            .Range("A16:G16").Font.Size = 10.5
            .Range("A16:G16").Font.Name = "黑体"
            .Rows(16).WRAPTEXT = True
            .Rows(17).WRAPTEXT = True
            .Rows(23).WRAPTEXT = True
            .Range("B16:G17").HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter
            .Range("B16:G17").VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter
            ' Row 16 is the deposit header and rows 17 and 18 are deposit rows; Button4 fills only
            ' row 17.
            .Range("B16:G18").Borders.LineStyle = 1
            ' This Select works because the template was just added and is still the active sheet.
            ' The text format keeps account numbers written by Button4 in their original form.
            .Range("B17:G24").Select()

            Connect.applicationObject.Selection.NumberFormatLocal = "@"

            .Range("A6:G12").Font.Size = 10
            .Cells(20, 2) = "2、银行借款"
            .Range("B20:B20").Font.Size = 12
            .Range("B20:B20").Font.Name = "黑体"
            .Range("A23:A23").Rows.RowHeight = 40
            .Range("A24:A24").Rows.RowHeight = 20
            .Cells(22, 2) = "账户名称"
            .Cells(22, 3) = "银行借款账号"
            .Cells(22, 4) = "币种"
            .Cells(22, 5) = "担保方式"
            .Cells(22, 6) = "余额"
            .Cells(22, 7) = "备注"
            .Range("A22:G22").Font.Size = 10.5
            .Range("A22:G22").Font.Name = "黑体"
            .Rows(16).WRAPTEXT = True
            .Range("B22:G24").HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignCenter
            .Range("B22:G24").VerticalAlignment = Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter
            ' Row 22 is the loan header and rows 23 and 24 are loan rows; Button4 fills row 23.
            .Range("B22:G24").Borders.LineStyle = 1
            .Cells(26, 2) = "3、其他事项"
            .Range("B26:B26").Font.Size = 12
            .Range("B26:B26").Font.Name = "黑体"
            .Cells(29, 4) = "被评估单位：(签章)"
            .Cells(29, 7) = "日期：" & TextBox5.Text
            .Cells(33, 2) = "结论：１、数据证明无误"
            .Cells(33, 5) = "结论：2、数据不符及需加说明事项"
            .Range("B32:G32").Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeBottom).LineStyle = 1
            ' As in the account template, the bottom border under row 32 and the right border down
            ' D33:D40 split the reply area into two halves, with signature and date on row 39.
            .Range("D33:D40").Borders(Microsoft.Office.Interop.Excel.XlBordersIndex.xlEdgeRight).LineStyle = 1
            .Cells(39, 2) = "贵行签章："
            .Cells(39, 5) = "贵行签章："
            .Cells(39, 3) = "日期："
            .Cells(39, 6) = "日期："
            .Range("A29:G29").HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight
            .Range("B33:G40").HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignLeft
            .Range("C39:C39").HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight
            .Range("F39:F39").HorizontalAlignment = Microsoft.Office.Interop.Excel.XlHAlign.xlHAlignRight
        End With
        ' The sheet is hidden only after formatting, because the Select calls above need it to be
        ' the active, visible sheet.
        wxlg2.Visible = Microsoft.Office.Interop.Excel.XlSheetVisibility.xlSheetVeryHidden
    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        Dim nx As Microsoft.Office.Interop.Excel.Workbook
        Dim yhzg, tongjib, sh1 As Microsoft.Office.Interop.Excel.Worksheet
        Dim copyrange As Microsoft.Office.Interop.Excel.Range
        Dim arr As Object, blockrows, ver As Integer

        nx = Connect.applicationObject.ActiveWorkbook
        ' Looks up the template by the name JBQ gave it, so this only works on a workbook built by
        ' Button1.
        yhzg = nx.Worksheets("银行款询证函")
        ' Any version other than 12, 14, 15 or 16 leaves blockrows at 0.
        ver = Connect.applicationObject.Version

        If ver = 16 Then
            blockrows = 46
        End If
        If ver = 15 Then
            blockrows = 40
        End If
        If ver = 14 Then
            blockrows = 40
        End If
        If ver = 12 Then
            blockrows = 40
        End If

        copyrange = yhzg.Range("A1:G" & blockrows)
        tongjib = nx.Worksheets("银行询证函统计表")

        With tongjib
            Dim irowid As Long

            ' Column C holds the account name, and rows below 5 are titles and headers, so a
            ' result under 5 means there are no entries.
            irowid = .Range("C" & .Rows.Count).End(3).Row

            If irowid < 5 Then
                Exit Sub
            End If

            ' Unlike Button2, no column is checked here: every row from 5 to the last filled row
            ' of column C produces a letter.
            arr = .Range("a1:o" & irowid).Value
        End With

        GetApp(False)
        yhzg.Visible = Microsoft.Office.Interop.Excel.XlSheetVisibility.xlSheetVisible
        ' As in Button2, the copy goes to a new active workbook, and its sheet becomes the output
        ' sheet.
        yhzg.Copy()
        yhzg.Visible = Microsoft.Office.Interop.Excel.XlSheetVisibility.xlSheetVeryHidden
        sh1 = Connect.applicationObject.ActiveSheet

        Dim j As Long = 1

        For i As Long = 5 To UBound(arr, 1)
            With copyrange
                ' Mapping: B to number (label in D4), C to addressee and account name, D to
                ' account number, E to currency, F to account type, G to deposit balance, H to
                ' loan account number, I to loan currency, J to loan balance.
                .Range("e4").Value = arr(i, 2)
                .Range("b5").Value = arr(i, 3)
                .Range("b17").Value = arr(i, 3)
                .Range("c17").Value = arr(i, 4)
                .Range("d17").Value = arr(i, 5)
                .Range("E17").Value = arr(i, 6)
                .Range("f17").Value = arr(i, 7)
                .Range("f23").Value = arr(i, 10)
                ' The loan row repeats the account name already written into the deposit row.
                .Range("B23").Value = .Range("b17").Value
                .Range("C23").Value = arr(i, 8)
                .Range("d23").Value = arr(i, 9)
                ' Copy with a destination pastes straight into the output sheet without going
                ' through PasteSpecial, but row heights still need the loop below.
                .Copy(sh1.Range("a" & j))

                For x As Long = 1 To .Rows.Count
                    sh1.Range("a" & j + x - 1).EntireRow.RowHeight = .Range("a" & x).Height
                Next

                sh1.Range("a" & j).Resize(.Rows.Count, .Columns.Count).Value = .Value
                j = j + .Rows.Count
            End With
        Next

        ' With blockrows 46 and two entries, blocks start at rows 1 and 47, j ends at 93, and the
        ' print area becomes a1:g92.
        If j > 1 Then
            j = j - 1
        End If
        sh1.PageSetup.PrintArea = "a1:g" & j
        GetApp(True)
    End Sub
   
    Private Sub Form1_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
