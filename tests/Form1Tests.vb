Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>函件生成: the statistics workbook, the confirmation letters and the bank letters.</summary>
Public Class Form1Tests
    Implements IDisposable
    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so every test connects its own
    ''' add-in to its own Excel application and disconnects it again in Dispose.
    ''' </summary>
    Private ReadOnly session As New Session()
    ''' <summary>
    ''' Statistics sets this field, and the letter tests then click further buttons on the same
    ''' form, so Statistics has to run before any other click.
    ''' </summary>
    Private form As Form

    ''' <summary>Fills the eight text boxes and clicks 生成函件统计表.</summary>
    Private Function Statistics() As Excel.Workbook
        form = session.Open("函件生成")
        ' Each box gets its own name plus 值 as its text, so every asserted cell shows which box
        ' fed it. For example, B9 of the template holds the TextBox8, TextBox9 and TextBox10
        ' values.
        For Each box In {"TextBox1", "TextBox4", "TextBox5", "TextBox6", "TextBox7", "TextBox8", "TextBox9", "TextBox10"}
            Session.Fill(form, box, box & "值")
        Next
        Session.Click(form, "Button1")
        ' Button1 leaves the new statistics workbook active, and that is the workbook returned
        ' here.
        Return session.App.ActiveWorkbook
    End Function

    <Fact>
    Public Sub StatisticsWorkbookHoldsSheetsAndHiddenTemplates()
        Dim book = Statistics()
        Dim letters = book.Worksheets("往来款询证函发函统计表"), bank = book.Worksheets("银行询证函统计表")
        Assert.Equal(Excel.XlSheetVisibility.xlSheetVisible, letters.Visible)
        Assert.Equal(Excel.XlSheetVisibility.xlSheetVisible, bank.Visible)
        ' Both letter templates have to stay very hidden. The letter buttons copy from them, and
        ' later tests check they are still very hidden afterwards.
        Assert.Equal(Excel.XlSheetVisibility.xlSheetVeryHidden, book.Worksheets("往来款询证函").Visible)
        Assert.Equal(Excel.XlSheetVisibility.xlSheetVeryHidden, book.Worksheets("银行款询证函").Visible)
        Assert.Equal("TextBox1值", letters.Range("A3").Value)
        Assert.Equal("户名", letters.Range("E4").Value)
        Assert.Equal("TextBox1值", bank.Range("A3").Value)
        Assert.Equal("银行存款账号", bank.Range("D4").Value)
        ' A text format ("@") as far down as D60 keeps long account numbers typed below the header
        ' as text, so Excel does not turn them into numbers.
        Assert.Equal("@", bank.Sheet.Cell("D60").Style.NumberFormat.Format)
        Assert.True(letters.Sheet.Range("A1:I2").IsMerged())
        Assert.Equal(XLBorderStyleValues.Thin, letters.Sheet.Cell("I37").Style.Border.RightBorder)
        Dim template = book.Worksheets("往来款询证函")
        ' Each template field is a fixed label followed by a box's text. For example, D4 is
        ' "被评估单位：" followed by TextBox1's value.
        Assert.Equal("被评估单位：TextBox1值", template.Range("D4").Value)
        Assert.Equal("收件人：TextBox8值；联系方式：TextBox9值；电子邮箱：TextBox10值", template.Range("B9").Value)
        Assert.Equal("回函地址：TextBox7值", template.Range("B10").Value)
        Assert.Equal("机构名称：TextBox6值", template.Range("B11").Value)
        Assert.Equal("TextBox4值", template.Range("C17").Value)
        Assert.Equal("日期：TextBox5值", template.Range("G22").Value)
        Dim bankTemplate = book.Worksheets("银行款询证函")
        Assert.Equal("被评估单位：TextBox1值", bankTemplate.Range("C3").Value)
        Assert.Equal("@", bankTemplate.Sheet.Cell("G24").Style.NumberFormat.Format)
    End Sub

    ''' <summary>One 42-row letter for each row whose column J is blank.</summary>
    <Fact>
    Public Sub ConfirmationLettersSkipRowsWithColumnJ()
        Dim book = Statistics()
        ' Type writes from row 5, so these rows land in rows 5 to 7 and their Nothing entries stay
        ' blank. The second row's tenth value, 已回函, sits in column J, which makes it the row to
        ' skip.
        Session.Type(book.Worksheets("往来款询证函发函统计表"),
                     {1, "应收账款", "W-001", 3, "乙公司", "货款", 1200.5, Nothing},
                     {2, "预付账款", "W-002", 4, "丙公司", "预付款", Nothing, 300, Nothing, "已回函"},
                     {3, "其他应付款", "W-003", 5, "丁公司", "押金", Nothing, 88})
        Session.Click(form, "Button2")
        Dim sheet = session.App.ActiveSheet
        ' The letters go into a new workbook, not into the statistics workbook.
        Assert.NotSame(book, session.App.ActiveWorkbook)
        ' The first letter fills rows 1 to 42. E5 takes column C and B6 takes column E. Row 17
        ' takes columns B, F and G.
        Assert.Equal({"W-001", "乙公司", "应收账款", "货款", 1200.5}, {sheet.Range("E5").Value, sheet.Range("B6").Value, sheet.Range("B17").Value, sheet.Range("D17").Value, sheet.Range("E17").Value})
        ' Row 6 is skipped, so the third typed row becomes the second letter, 42 rows lower: E47
        ' is E5+42 and B59 is B17+42. E59 is empty because column G was blank, and F59 takes 88
        ' from column H.
        Assert.Equal({"W-003", "丁公司", "其他应付款", "押金", Nothing, 88.0}, {sheet.Range("E47").Value, sheet.Range("B48").Value, sheet.Range("B59").Value, sheet.Range("D59").Value, sheet.Range("E59").Value, sheet.Range("F59").Value})
        Assert.Equal("往来款询证函", sheet.Range("A43").Value)
        ' Row 49 is row 7 of the second letter, so its height shows that row heights are set on
        ' later letters too.
        Assert.Equal(45.0, sheet.Range("A49").Height)
        ' Two letters of 42 rows each end at row 84.
        Assert.Equal("$A$1:$G$84", sheet.PageSetup.PrintArea)
        Assert.Equal(Excel.XlSheetVisibility.xlSheetVeryHidden, book.Worksheets("往来款询证函").Visible)
    End Sub

    ''' <summary>One 46-row bank letter for every row found by column C.</summary>
    <Fact>
    Public Sub BankLettersOnePerRow()
        Dim book = Statistics()
        ' The first row carries a second account in columns H to J.
        Session.Type(book.Worksheets("银行询证函统计表"),
                     {1, "Y-001", "乙银行账户", "6222020200012345678", "人民币", "基本户", 5000, "6333000099998888", "美元", 2000},
                     {2, "Y-002", "丙银行账户", "6222020200087654321", "美元", "一般户", 70})
        Session.Click(form, "Button4")
        Dim sheet = session.App.ActiveSheet
        ' The first account goes to row 17: name in B, account in C, currency in D, type in E and
        ' balance from column G in F. The second account goes to row 23 with the same name in B23.
        Assert.Equal({"Y-001", "乙银行账户", "乙银行账户", "6222020200012345678", "人民币", "基本户", 5000.0, 2000.0, "乙银行账户", "6333000099998888", "美元"},
                     {sheet.Range("E4").Value, sheet.Range("B5").Value, sheet.Range("B17").Value, sheet.Range("C17").Value, sheet.Range("D17").Value, sheet.Range("E17").Value, sheet.Range("F17").Value, sheet.Range("F23").Value, sheet.Range("B23").Value, sheet.Range("C23").Value, sheet.Range("D23").Value})
        ' The second letter starts at row 47, so E50 is E4+46 and C63 is C17+46. F69, which is
        ' F23+46, stays empty because the second row typed nothing past column G.
        Assert.Equal({"Y-002", "丙银行账户", "6222020200087654321", "美元", 70.0, Nothing},
                     {sheet.Range("E50").Value, sheet.Range("B51").Value, sheet.Range("C63").Value, sheet.Range("D63").Value, sheet.Range("F63").Value, sheet.Range("F69").Value})
        ' Two letters of 46 rows each end at row 92.
        Assert.Equal("$A$1:$G$92", sheet.PageSetup.PrintArea)
        Assert.Equal(Excel.XlSheetVisibility.xlSheetVeryHidden, book.Worksheets("银行款询证函").Visible)
    End Sub

    <Fact>
    Public Sub NoRowsTypedWritesNoLetters()
        Dim book = Statistics()
        ' With no rows typed below the headers, neither button creates a workbook.
        Session.Click(form, "Button2")
        Session.Click(form, "Button4")
        Assert.Same(book, session.App.ActiveWorkbook)
        Assert.Equal(1, session.App.Workbooks.List.Count)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        session.Dispose()
    End Sub
End Class
