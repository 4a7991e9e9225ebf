Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>调查表: the survey workbook and the machinery, electronic and vehicle forms.</summary>
Public Class Form2Tests
    Implements IDisposable
    ''' <summary>
    ''' Each test gets its own Session and form, because xUnit makes a new instance of the class for
    ''' each test.
    ''' </summary>
    Private ReadOnly session As New Session()
    Private form As Form

    ''' <summary>Fills 机构名称, 被评估单位 and 评估基准日 and clicks 机器、电子、车辆表.</summary>
    Private Function Survey() As Excel.Workbook
        form = session.Open("调查表")
        Session.Fill(form, "TextBox1", "评估机构")
        Session.Fill(form, "TextBox2", "甲有限公司")
        ' The date is typed as plain text and shows up unchanged after the label in A2 of each
        ' template.
        Session.Fill(form, "TextBox3", "2024-12-31")
        Session.Click(form, "Button1")
        Return session.App.ActiveWorkbook
    End Function

    <Fact>
    Public Sub SurveyWorkbookHoldsSheetsAndHiddenTemplates()
        Dim book = Survey()
        For Each name In {"机器设备调查统计表", "电子设备调查统计表", "车辆调查统计表"}
            Assert.Equal(Excel.XlSheetVisibility.xlSheetVisible, book.Worksheets(name).Visible)
            ' Each summary sheet carries its own sheet name as its title in A1.
            Assert.Equal(name, book.Worksheets(name).Range("A1").Value)
        Next
        For Each name In {"机器设备调查表", "电子设备调查表", "车辆调查表"}
            Dim template = book.Worksheets(name)
            Assert.Equal(Excel.XlSheetVisibility.xlSheetVeryHidden, template.Visible)
            Assert.Equal("评估基准日：2024-12-31", template.Range("A2").Value)
            Assert.Equal("被评估单位：甲有限公司", template.Range("A4").Value)
            ' The organisation name from TextBox1 goes into the odd-page left header rather than
            ' into a cell.
            Assert.Equal("评估机构", template.Sheet.PageSetup.Header.Left.GetText(XLHFOccurrence.OddPages))
        Next
        Assert.Equal("规格型号", book.Worksheets("机器设备调查统计表").Range("C4").Value)
        Assert.Equal("出厂日期", book.Worksheets("车辆调查统计表").Range("H4").Value)
        Assert.True(book.Worksheets("车辆调查表").Sheet.Range("C24:J26").IsMerged())
        ' The last summary sheet built is the one left active.
        Assert.Equal("车辆调查统计表", session.App.ActiveSheet.Name)
    End Sub

    ''' <summary>Types two rows into the summary, clicks the button and gives the output sheet.</summary>
    Private Function Generate(summary As String, button As String, ParamArray rows As Object()()) As Excel.Worksheet
        ' Generate rebuilds the survey workbook on every call, so each test's output depends only
        ' on the rows it passes. Those rows start at row 5.
        Session.Type(Survey().Worksheets(summary), rows)
        Session.Click(form, button)
        Return session.App.ActiveSheet
    End Function

    <Fact>
    Public Sub MachineFormsOnePerRow()
        Dim sheet = Generate("机器设备调查统计表", "Button2", {"J-01", "车床", "C6140", "沈阳机床", "2015-06", 15}, {"J-02", "铣床", "X6132", "北京一机", "2016-01", 12})
        ' In the machine form, the date from column E fills three cells (E6, G6 and C7), and the
        ' life from column F goes to E7.
        Assert.Equal({"J-01", "车床", "C6140", "沈阳机床", "2015-06", "2015-06", "2015-06", 15.0},
                     {sheet.Range("C5").Value, sheet.Range("E5").Value, sheet.Range("G5").Value, sheet.Range("C6").Value, sheet.Range("E6").Value, sheet.Range("G6").Value, sheet.Range("C7").Value, sheet.Range("E7").Value})
        ' A36 is the second form's title, so each machine form is 35 rows long: C40 is C5+35, and
        ' the print area ends at 2×35 = 70.
        Assert.Equal({"机器设备状况勘察表", "J-02", "铣床", "X6132", "北京一机", "2016-01", 12.0},
                     {sheet.Range("A36").Value, sheet.Range("C40").Value, sheet.Range("E40").Value, sheet.Range("G40").Value, sheet.Range("C41").Value, sheet.Range("C42").Value, sheet.Range("E42").Value})
        ' Row 46 is row 11 of the second form. Its height and the A40:A44 merge show that each
        ' copy keeps the template's formatting.
        Assert.Equal(55.0, sheet.Range("A46").Height)
        Assert.True(sheet.Sheet.Range("A40:A44").IsMerged())
        Assert.Equal("评估机构", sheet.Sheet.PageSetup.Header.Left.GetText(XLHFOccurrence.OddPages))
        Assert.Equal(13.0, sheet.Sheet.Column("B").Width)
        Assert.Equal("$A$1:$G$70", sheet.PageSetup.PrintArea)
    End Sub

    <Fact>
    Public Sub ElectronicFormsOnePerRow()
        Dim sheet = Generate("电子设备调查统计表", "Button4", {"D-01", "电脑", "T480", "联想", "2019-03", 5}, {"D-02", "打印机", "M1136", "惠普", "2020-07", 6})
        ' The electronic form is laid out differently: the maker goes to C7, the date to C8, C9
        ' and E9, and the life to G9.
        Assert.Equal({"D-01", "电脑", "T480", "联想", "2019-03", "2019-03", "2019-03", 5.0},
                     {sheet.Range("C5").Value, sheet.Range("E5").Value, sheet.Range("G5").Value, sheet.Range("C7").Value, sheet.Range("C8").Value, sheet.Range("C9").Value, sheet.Range("E9").Value, sheet.Range("G9").Value})
        ' The second form starts at row 33, so each form is 32 rows long. C39 is C7+32, G41 is
        ' G9+32, and the print area ends at 64.
        Assert.Equal({"电子设备状况勘察表", "D-02", "惠普", "2020-07", 6.0},
                     {sheet.Range("A33").Value, sheet.Range("C37").Value, sheet.Range("C39").Value, sheet.Range("E41").Value, sheet.Range("G41").Value})
        Assert.Equal("$A$1:$G$64", sheet.PageSetup.PrintArea)
    End Sub

    <Fact>
    Public Sub VehicleFormsOnePerRow()
        Dim sheet = Generate("车辆调查统计表", "Button6", {1, "京A12345", "帕萨特", "上汽大众", 80000, 600000, 15, "2018-05"}, {2, "京B54321", "考斯特", "丰田", 120000, 500000, 10, "2017-09"})
        ' The vehicle form reads all eight typed columns, A to H. The number goes to D5, the life
        ' to D6, the price to F6 and the column E value to I6.
        Assert.Equal({1.0, "京A12345", "帕萨特", 15.0, 600000.0, 80000.0, "上汽大众", "2018-05"},
                     {sheet.Range("D5").Value, sheet.Range("F5").Value, sheet.Range("I5").Value, sheet.Range("D6").Value, sheet.Range("F6").Value, sheet.Range("I6").Value, sheet.Range("D7").Value, sheet.Range("I7").Value})
        ' The second form's title sits in A41, so each vehicle form is 40 rows long, and 2×40
        ' gives the print area end of 80. The form is wider and reaches column J.
        Assert.Equal({"车辆调查表", 2.0, "京B54321", "考斯特", 10.0, "丰田", "2017-09"},
                     {sheet.Range("A41").Value, sheet.Range("D45").Value, sheet.Range("F45").Value, sheet.Range("I45").Value, sheet.Range("D46").Value, sheet.Range("D47").Value, sheet.Range("I47").Value})
        Assert.Equal(16.0, sheet.Sheet.Column("H").Width)
        Assert.Equal("$A$1:$J$80", sheet.PageSetup.PrintArea)
    End Sub

    <Fact>
    Public Sub NoRowsTypedWritesNoForms()
        Dim book = Survey()
        ' With no rows typed, none of the three buttons opens a workbook.
        For Each button In {"Button2", "Button4", "Button6"}
            Session.Click(form, button)
        Next
        Assert.Same(book, session.App.ActiveWorkbook)
        Assert.Equal(1, session.App.Workbooks.List.Count)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        session.Dispose()
    End Sub
End Class
