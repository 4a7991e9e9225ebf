Imports System.IO

''' <summary>EXCEL分表: listing a column's names and splitting the sheet into a workbook per name.</summary>
Public Class Form7Tests
    Implements IDisposable
    Private ReadOnly session As New Session()
    ''' <summary>
    ''' A random folder under the temp path keeps this test's saved workbooks apart from other
    ''' files, and Dispose deletes it.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private form As Form

    ''' <summary>Saves a sheet 名单 with a title in A1, a header block in rows 2-6 and one data row from
    ''' row 7 per name in column C; opens it, selects C8 and clicks 选取文件名列.</summary>
    Private Function List(ParamArray names As String()) As CheckedListBox
        Directory.CreateDirectory(folder)
        Using book As New XLWorkbook()
            Dim sheet = book.AddWorksheet("名单")
            sheet.Cell("A1").Value = "资产清单"
            sheet.Cell("A2").Value = "被评估单位：甲"
            sheet.Cell("A6").Value = "序号"
            sheet.Cell("D6").Value = "金额"
            ' Name i goes to row i+7, with serial i+1 in A and amount (i+1)*100 in D. Four names
            ' therefore fill rows 7 to 10 with amounts 100 to 400.
            For i = 0 To names.Length - 1
                sheet.Cell(i + 7, 1).Value = i + 1
                sheet.Cell(i + 7, 3).Value = names(i)
                sheet.Cell(i + 7, 4).Value = (i + 1) * 100
            Next
            book.SaveAs(Path.Combine(folder, "清单.xlsx"))
        End Using
        session.App.Workbooks.Open(Path.Combine(folder, "清单.xlsx"))
        ' The form takes the column of the selected cell, so selecting C8 lists the names in
        ' column C.
        session.App.ActiveSheet.Range("C8").Select()
        form = session.Open("EXCEL分表")
        Session.Click(form, "Button1")
        Return DirectCast(form.Controls("CheckedListBox1"), CheckedListBox)
    End Function

    <Fact>
    Public Sub ListsTheColumnsDistinctNames()
        Dim names = List("甲公司", "乙公司", "甲公司", "O'Neil")
        ' The duplicate name collapses, leaving three entries. Both sides are sorted because the
        ' test does not check the list's order.
        Assert.Equal({"O'Neil", "乙公司", "甲公司"}.OrderBy(Function(n) n), names.Items.Cast(Of Object)().Select(Function(n) CStr(n)).OrderBy(Function(n) n))
        ' TextBox1 shows the number of distinct names, and TextBox2 shows the sheet's name.
        Assert.Equal("3", form.Controls("TextBox1").Text)
        Assert.Equal("名单", form.Controls("TextBox2").Text)
    End Sub

    <Fact>
    Public Sub SelectAllTicksEveryName()
        Dim names = List("甲公司", "乙公司")
        Session.Click(form, "Button2")
        Assert.Equal(2, names.CheckedItems.Count)
    End Sub

    ''' <summary>A ticked name gets its rows under the sheet's rows 1-6; an unticked one gets no file.</summary>
    <Fact>
    Public Sub SplitWritesAWorkbookPerTickedName()
        Dim names = List("甲公司", "乙公司", "甲公司", "O'Neil")
        Session.Click(form, "Button2")
        ' Unticking one name shows that only ticked names get a file.
        names.SetItemChecked(names.Items.IndexOf("乙公司"), False)
        Session.Click(form, "Button3")
        ' The name containing an apostrophe becomes its file name unchanged.
        Assert.Equal({"O'Neil.xlsx", "清单.xlsx", "甲公司.xlsx"}, Directory.GetFiles(folder).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n))
        ' The split workbooks are closed after saving, leaving only the source open, and
        ' DisplayAlerts is on again afterwards.
        Assert.Equal(1, session.App.Workbooks.List.Count)
        Assert.True(session.App.DisplayAlerts)
        Using book As New XLWorkbook(Path.Combine(folder, "甲公司.xlsx"))
            Dim sheet = book.Worksheet("名单")
            Assert.Equal({"资产清单", "被评估单位：甲", "序号", "金额"}, {sheet.Cell("A1").GetString(), sheet.Cell("A2").GetString(), sheet.Cell("A6").GetString(), sheet.Cell("D6").GetString()})
            ' The 甲公司 rows came from source rows 7 and 9 and are packed into rows 7 and 8 of the
            ' new file, so their serials are 1 and 3 and the amount in D8 is 300.
            Assert.Equal({1.0, 3.0}, {sheet.Cell("A7").GetDouble(), sheet.Cell("A8").GetDouble()})
            Assert.Equal({"甲公司", "甲公司"}, {sheet.Cell("C7").GetString(), sheet.Cell("C8").GetString()})
            Assert.Equal(300.0, sheet.Cell("D8").GetDouble())
            Assert.True(sheet.Cell("A9").IsEmpty())
        End Using
        Using book As New XLWorkbook(Path.Combine(folder, "O'Neil.xlsx"))
            ' The fourth name's amount, 4×100 = 400, lands in row 7 of its file.
            Assert.Equal(400.0, book.Worksheet("名单").Cell("D7").GetDouble())
        End Using
    End Sub

    ''' <summary>The amounts in column D are numbers, each listed and split out by its value.</summary>
    <Fact>
    Public Sub SplitOnANumberColumn()
        List("甲公司", "乙公司")
        ' Selecting D8 and listing again makes the amounts in column D the values to split on.
        session.App.ActiveSheet.Range("D8").Select()
        Session.Click(form, "Button1")
        Session.Click(form, "Button2")
        Session.Click(form, "Button3")
        ' The second row's amount, 200, becomes the file name, and that file holds that row's
        ' name.
        Using book As New XLWorkbook(Path.Combine(folder, "200.xlsx"))
            Assert.Equal("乙公司", book.Worksheet("名单").Cell("C7").GetString())
        End Using
    End Sub

    <Fact>
    Public Sub TrialLimitWritesNothingPastFourNames()
        ' Five names is one more than the four the split accepts.
        Dim names = List("甲", "乙", "丙", "丁", "戊")
        Session.Click(form, "Button2")
        Dim shown = False
        ' The message box blocks the click, but the timer's Tick still runs while the box is open.
        ' It closes any open form whose type name contains MessageBox and records that one was
        ' shown.
        Using closer As New Timer With {.Interval = 200}
            AddHandler closer.Tick, Sub()
                                        For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name.Contains("MessageBox")).ToList()
                                            shown = True
                                            box.Close()
                                        Next
                                    End Sub
            closer.Start()
            Session.Click(form, "Button3")
        End Using
        Assert.True(shown)
        ' Only the source file remains, so nothing was written for any of the five names.
        Assert.Equal({"清单.xlsx"}, Directory.GetFiles(folder).Select(AddressOf Path.GetFileName))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        session.Dispose()
        ' The folder is deleted recursively, together with every workbook the test saved.
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
    End Sub
End Class
