' Splits the active worksheet into separate workbooks by the distinct values of one column.
' Button1 asks for a range and queries the workbook's file on disk through ADO with the ACE OLE DB
' provider, then lists that column's distinct values. It also stores the column name, file path
' and workbook in fields that Button3 reads, so Button1 must run first. Button2 checks every
' listed value. Button3 makes one saved workbook per checked value, holding the source's first six
' rows and the matching data rows.
Imports Excel = Microsoft.Office.Interop.Excel

Public Class Form7

    Public COLNAME As String
    Public FILE1 As String
    Public Workbook As Excel.Workbook

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim worksheet1 As Excel.Worksheet = Connect.applicationObject.ActiveSheet '指定为表
        Dim Sheetname As String = worksheet1.Name
        Dim Sheetnameso As String = Sheetname & "$"
        Workbook = Connect.applicationObject.ActiveWorkbook
        Dim Filepath As String = Connect.applicationObject.ActiveWorkbook.Path

        ' Type 8 makes the InputBox return a Range; only its first column number is used.
        Dim rgs As Excel.Range = Connect.applicationObject.InputBox("请选择单元格区域", , , , , , , 8)
        Dim COLNUM As Integer = rgs.Column
        FILE1 = Filepath & "\" & Workbook.Name
        Dim CONN, RS
        CONN = CreateObject("ADODB.Connection")
        RS = CreateObject("Adodb.Recordset")
        CONN.Open("Provider=microsoft.ace.oledb.12.0; data source=" & FILE1 & ";extended Properties='Excel 12.0;HDR=YES'")

        Dim SQL As String
        ' The column is addressed by position, so a selection starting in column C gives F3.
        COLNAME = "F" & COLNUM
        SQL = "SELECT DISTINCT " & COLNAME & " FROM [" & Sheetnameso & "]"
        RS.Open(SQL, CONN, 1, 1)
        ' The count is one less than the distinct values returned, matching the first list item
        ' removed below.
        TextBox1.Text = RS.recordcount - 1
        TextBox2.Text = Sheetname
        CheckedListBox1.Items.Clear()

        Do While Not RS.EOF

            CheckedListBox1.Items.Add(RS(COLNAME).VALUE)
            RS.MoveNext()
        Loop
        Me.CheckedListBox1.Items.Remove(Me.CheckedListBox1.Items(0))

        Me.TopMost = True
        RS.Close()
        CONN.Close()
        CONN = Nothing
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        '全选
        Dim I As Integer
        If CheckedListBox1.Items.Count <> 0 Then
            For I = 0 To CheckedListBox1.Items.Count - 1


                Me.CheckedListBox1.SetItemChecked(I, True)
            Next I

        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim Filepath As String = Connect.applicationObject.ActiveWorkbook.Path
        Dim I As Integer
        Dim FILTERNAME As String
        Dim SHEETNAME As String

        Dim M As Integer
        M = CInt(TextBox1.Text)
        ' If more than four values are listed, only a message is shown and nothing is exported.
        If TextBox1.Text > 4 Then


            MsgBox("试用版文件数小于5")
        Else

            For I = 0 To M - 1

                If CheckedListBox1.GetItemChecked(I) = True Then
                    Connect.applicationObject.Workbooks.Add()
                    ' Alerts are off so SaveAs overwrites an existing file without a prompt; they
                    ' are restored after the loop.
                    Connect.applicationObject.DisplayAlerts = False
                    Dim workb As Excel.Workbook = Connect.applicationObject.ActiveWorkbook
                    Dim worksheet As Excel.Worksheet = workb.Worksheets.Add
                    worksheet.Name = TextBox2.Text

                    FILTERNAME = CheckedListBox1.Items(I)
                    SHEETNAME = TextBox2.Text

                    Dim CONN, RS

                    CONN = CreateObject("ADODB.Connection")
                    RS = CreateObject("Adodb.Recordset")
                    CONN.Open("Provider=microsoft.ace.oledb.12.0; data source=" & FILE1 & ";extended Properties='Excel 12.0;HDR=YES'")
                    Dim SQL As String


                    ' Doubling quotes keeps a value like O'Neil inside the literal as 'O''Neil'; & ''
                    ' compares the column as text, so a listed number or date matches too.
                    SQL = "SELECT * FROM [" & SHEETNAME & "$] " & "WHERE " & COLNAME & " & '' ='" & Replace(FILTERNAME, "'", "''") & "' "
                    RS.Open(SQL, CONN, 1, 1)

                    ' The source's rows 1 to 6 become the header of each new sheet, and the
                    ' matching rows are written from A7 down.
                    Workbook.Worksheets(SHEETNAME).Rows(1 & ":" & 6).COPY
                    worksheet.Rows(1 & ":" & 6).PasteSpecial(Excel.XlPasteType.xlPasteAll)
                    worksheet.Range("A7").CopyFromRecordset(CONN.Execute(SQL))
                    CONN.Close()
                    CONN = Nothing
                    ' Characters not allowed in file names are replaced by underscores, and the
                    ' file is saved in the source workbook's folder.
                    Connect.applicationObject.ActiveWorkbook.SaveAs(Filepath & "\" & String.Join("_", FILTERNAME.Split(IO.Path.GetInvalidFileNameChars())))
                    workb.Close(True)

                End If
            Next
            Connect.applicationObject.DisplayAlerts = True

        End If
    End Sub


End Class
