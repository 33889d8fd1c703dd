' Drives Form1 as a user does: the path in the box, then the buttons.
Public Class Form1Tests
    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test writes its workbooks and pictures
    ''' into a fresh folder under the temp path.
    ''' </summary>
    Private ReadOnly Folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName

    Private Function Workbook(ByVal sheetName As String, ByVal rows As IEnumerable(Of Dictionary(Of String, Object))) As String
        ' MiniExcel writes the dictionaries' keys as the first row, which the OleDb stub reads
        ' back as the grid's column names.
        Dim path = IO.Path.Combine(Folder, sheetName & ".xlsx")
        MiniExcelLibs.MiniExcel.SaveAs(path, rows, sheetName:=sheetName)
        Return path
    End Function

    Private Function Show(ByVal path As String) As Form1
        Dim form As New Form1
        form.Show()
        form.Controls("DUONGDAN").Text = path
        CType(form.Controls("Button1"), Button).PerformClick()
        Return form
    End Function

    <Fact>
    Public Sub HienThiShowsSheet1UnderItsHeadings()
        Dim path = Workbook("Sheet1", {
            New Dictionary(Of String, Object) From {{"MATK", "A01"}, {"TON", 5}},
            New Dictionary(Of String, Object) From {{"MATK", "B02"}, {"TON", Nothing}}})
        Using form = Show(path)
            Dim grid = CType(form.Controls("DTGV1"), DataGridView)
            Assert.Equal({"MATK", "TON"}, grid.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
            Assert.Equal(2, grid.RowCount)
            Assert.Equal("A01", grid(0, 0).Value)
            ' The 5 comes back as the Double 5.0 because the workbook stores numbers as doubles.
            ' The empty TON cell reaches the grid as DBNull.
            Assert.Equal(5.0, grid(1, 0).Value)
            Assert.Equal("B02", grid(0, 1).Value)
            Assert.Equal(DBNull.Value, grid(1, 1).Value)
        End Using
    End Sub

    <Fact>
    Public Sub HienThiWithoutSheet1LeavesTheGridEmpty()
        ' The only sheet is named Other, so the stub's Fill throws ArgumentException. The test
        ' passes only if that click leaves DTGV1 with no rows and no exception escapes Show.
        Dim path = Workbook("Other", {New Dictionary(Of String, Object) From {{"MATK", "A01"}}})
        Using form = Show(path)
            Assert.Equal(0, CType(form.Controls("DTGV1"), DataGridView).RowCount)
        End Using
    End Sub

    <Fact>
    Public Sub LayHinhWritesTheRowsAndPastesThePictures()
        Dim headings = {"STT", "MATK", "TENHANG", "NHOM", "THHIEU", "HINHANH", "SIZE", "LVANG", "TLVANG", "TLSP",
                        "DACHINH", "SIZECHINH", "DAPHU", "SIZEPHU", "TON", "GIAVON", "GIABAN", "GIAKM"}
        ' An empty HINHANH cell after a picture gets no paste.
        Dim pictures = {IO.Path.Combine(Folder, "a.png"), Nothing, IO.Path.Combine(Folder, "b.jpg"), IO.Path.Combine(Folder, "none.png")}
        Call New Bitmap(120, 90).Save(pictures(0), Imaging.ImageFormat.Png)
        Call New Bitmap(90, 120).Save(pictures(2), Imaging.ImageFormat.Jpeg)
        Dim rows = Enumerable.Range(0, 4).Select(
            Function(h) headings.ToDictionary(Function(name) name, Function(name) If(name = "HINHANH", pictures(h), CObj(name & h))))
        Dim output As New IO.StringWriter
        Using form = Show(Workbook("Sheet1", rows))
            ' Output is captured only around the Button3 click, so the stub Excel's printout on
            ' Quit is the only text collected.
            Console.SetOut(output)
            CType(form.Controls("Button3"), Button).PerformClick()
        End Using
        ' Standard output is put back so that later tests still write to the console.
        Console.SetOut(New IO.StreamWriter(Console.OpenStandardOutput()) With {.AutoFlush = True})
        Dim lines = output.ToString().Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        ' Only one RowHeight and one ColumnWidth are kept per sheet, so this line shows the last
        ' values Form1 set.
        Dim expected As New List(Of String) From {"RowHeight 50 ColumnWidth 8"}
        ' The headings fill row 1 from A to R; there are 18 of them, so Chr(65 + c) stays within
        ' single letters. For example, c = 5 gives "F1 HINHANH".
        expected.AddRange(headings.Select(Function(name, c) Chr(65 + c) & "1 " & name))
        For h = 0 To 3
            ' Data row h lands on sheet row h + 2, for example "B2 MATK0". Column F is left out
            ' because no picture path is expected as a cell value.
            expected.AddRange(headings.Select(Function(name, c) Chr(65 + c) & (h + 2) & " " & name & h).Where(Function(line) Not line.StartsWith("F")))
        Next
        Assert.Equal(expected, lines.Where(Function(line) Not line.StartsWith("paste")))
        ' Only F2 (a.png) and F4 (b.jpg) get pastes. Row 3 has no picture, and none.png on row 5
        ' does not exist.
        Assert.Equal({"F2", "F4"}, lines.Where(Function(line) line.StartsWith("paste")).Select(Function(line) line.Split(" "c)(1)))
    End Sub
End Class
