' Loads the first worksheet of a chosen Excel workbook into the grid DTGV1 through OLE DB, then
' exports the grid rows to a new Excel workbook through late-bound automation, pasting a thumbnail
' of each row's image file. Button2 stores the chosen file path in DUONGDAN. Button1 calls NGUON,
' which opens the shared connection cnn through KETNOI when it is closed and closes it after the
' fill. Button3 runs HTOEXCELL, which reads from the grid and not from the file, so a load must
' come first.
Imports System.Data
Imports System.Data.OleDb
Public Class Form1
    Dim cnn As New OleDbConnection
    Dim da As OleDbDataAdapter
    Dim ds As New DataSet
    Dim dt As DataTable
    Dim bs As New BindingSource
    Dim cb As OleDbCommandBuilder
    Public COS As New ADODB.Connection
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    ''' <summary>
    ''' Builds a Bitmap copy of the image, saves it to memory in BMP format and returns the raw
    ''' bytes of that stream.
    ''' </summary>
    Private Function ImageToStream(ByVal photo As System.Drawing.Image) As Byte()
        Dim bmp As New Bitmap(photo)
        Dim strm As New IO.MemoryStream
        bmp.Save(strm, System.Drawing.Imaging.ImageFormat.Bmp)
        Return strm.ToArray
    End Function
    ''' <summary>
    ''' The path chosen here is read as the data source by KETNOI, and Button1 checks it to see
    ''' whether a file was chosen.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        With ODAL
            .Title = "EXCEL"
            .Filter = "Excel file|*.xlsx;*.xls"
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                DUONGDAN.Text = ODAL.FileName
            End If
        End With
    End Sub
    Sub KETNOI()
        Dim strcnn As String
        ' The path is placed directly into the string, so choosing C:\a.xlsx gives Data
        ' Source=C:\a.xlsx for the ACE provider.
        strcnn = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & DUONGDAN.Text & ";Extended Properties=Excel 8.0;"
        Try
            cnn = New OleDbConnection(strcnn)
            cnn.Open()
        Catch ex As Exception
            ' After a failure, the error is shown and cnn is closed, so the next NGUON call tries
            ' to connect again.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            cnn.Close()
        End Try
    End Sub
    'HIEN THI NGUON
    Sub NGUON()
        ' From here on, any runtime error moves on to the next statement, so a failed query leaves
        ' the grid without showing a message.
        On Error Resume Next
        Dim sqlstr As String
        ' ACE names a worksheet as a table with a trailing $ inside brackets, so only a sheet
        ' named Sheet1 is read, with all of its columns.
        sqlstr = "SELECT * from [Sheet1$]"
        ' Because cnn is closed at the end of each load, every load reconnects using whatever path
        ' DUONGDAN holds at that moment.
        If cnn.State = ConnectionState.Closed Then
            KETNOI()
        End If
        dt = New DataTable
        da = New OleDbDataAdapter(sqlstr, cnn)
        da.Fill(dt)
        cb = New OleDbCommandBuilder(da)
        DTGV1.DataSource = dt
        dt.Dispose()
        da.Dispose()
        cnn.Close()
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error Resume Next
        ' An empty path shows an error and loads nothing.
        If DUONGDAN.Text <> "" Then
            NGUON()
        Else
            MsgBox("No excel file ?", MsgBoxStyle.Critical)
        End If
    End Sub
    Private Sub HTOEXCELL()
        Dim objExcel, objBook, objSheet
        Dim h As Integer
        Dim cellfirst
        Dim Image As System.Drawing.Image
        Dim Bmp As System.Drawing.Bitmap
        Dim Cot_s

        On Error Resume Next
        ' Reuses a running Excel if one exists; otherwise it clears the error and starts a new
        ' instance.
        objExcel = GetObject("Excel.Application")
        If Err.Number <> 0 Then
            Err.Clear()
            objExcel = CreateObject("Excel.Application")
            If Err.Number <> 0 Then
                MsgBox("Can't open Excel.")
            End If
        End If
        objExcel.Visible = True
        objBook = objExcel.Workbooks.ADD
        objSheet = objBook.Sheets.Item(1)
        ' Sets the height of every row and the width of every column on the new sheet so each row
        ' has room for a picture.
        objExcel.cells.RowHeight = 50       'do cao dong
        objExcel.cells.ColumnWidth = 8      'do rong cot
        ' Row 1 holds 18 headers in the same order as the grid columns, with column 6 reserved for
        ' the picture.
        objExcel.ActiveSheet.Cells(1, 1).value = "STT"
        objExcel.ActiveSheet.Cells(1, 2).value = "MATK"
        objExcel.ActiveSheet.Cells(1, 3).value = "TENHANG"
        objExcel.ActiveSheet.Cells(1, 4).value = "NHOM"
        objExcel.ActiveSheet.Cells(1, 5).value = "THHIEU"
        objExcel.ActiveSheet.Cells(1, 6).value = "HINHANH"
        objExcel.ActiveSheet.Cells(1, 7).value = "SIZE"
        objExcel.ActiveSheet.Cells(1, 8).value = "LVANG"
        objExcel.ActiveSheet.Cells(1, 9).value = "TLVANG"
        objExcel.ActiveSheet.Cells(1, 10).value = "TLSP"
        objExcel.ActiveSheet.Cells(1, 11).value = "DACHINH"
        objExcel.ActiveSheet.Cells(1, 12).value = "SIZECHINH"
        objExcel.ActiveSheet.Cells(1, 13).value = "DAPHU"
        objExcel.ActiveSheet.Cells(1, 14).value = "SIZEPHU"
        objExcel.ActiveSheet.Cells(1, 15).value = "TON"
        objExcel.ActiveSheet.Cells(1, 16).value = "GIAVON"
        objExcel.ActiveSheet.Cells(1, 17).value = "GIABAN"
        objExcel.ActiveSheet.Cells(1, 18).value = "GIAKM"

        ' Grid row h goes to sheet row h+2 below the header, and grid column c goes to sheet
        ' column c+1, so h=0 fills row 2 and its picture anchor is F2.
        For h = 0 To DTGV1.RowCount - 1
            'hinh anh
            DUONGHINH.Text = Convert.ToString(DTGV1(5, h).Value)
            Bmp = New Bitmap(DUONGHINH.Text)
            Image = Bmp.GetThumbnailImage(60, 60, Nothing, System.IntPtr.Zero)
            Cot_s = "F" & (h + 2)
            objExcel.ActiveSheet.Cells(h + 2, 1).value = DTGV1.Item(0, h).Value
            objExcel.ActiveSheet.Cells(h + 2, 2).value = DTGV1.Item(1, h).Value        'ma
            objExcel.ActiveSheet.Cells(h + 2, 3).value = DTGV1.Item(2, h).Value
            objExcel.ActiveSheet.Cells(h + 2, 4).value = DTGV1.Item(3, h).Value
            objExcel.ActiveSheet.Cells(h + 2, 5).value = DTGV1.Item(4, h).Value
            ' Sheet column 6 is skipped here; it gets the pasted picture instead of the path text.
            objExcel.ActiveSheet.Cells(h + 2, 7).value = DTGV1.Item(6, h).Value
            objExcel.ActiveSheet.Cells(h + 2, 8).value = DTGV1.Item(7, h).Value
            objExcel.ActiveSheet.Cells(h + 2, 9).value = DTGV1.Item(8, h).Value
            objExcel.ActiveSheet.Cells(h + 2, 10).value = DTGV1.Item(9, h).Value
            objExcel.ActiveSheet.Cells(h + 2, 11).value = DTGV1.Item(10, h).Value
            objExcel.ActiveSheet.Cells(h + 2, 12).value = DTGV1.Item(11, h).Value
            objExcel.ActiveSheet.Cells(h + 2, 13).value = DTGV1.Item(12, h).Value
            objExcel.ActiveSheet.Cells(h + 2, 14).value = DTGV1.Item(13, h).Value
            objExcel.ActiveSheet.Cells(h + 2, 15).value = DTGV1.Item(14, h).Value
            objExcel.ActiveSheet.Cells(h + 2, 16).value = DTGV1.Item(15, h).Value
            objExcel.ActiveSheet.Cells(h + 2, 17).value = DTGV1.Item(16, h).Value
            objExcel.ActiveSheet.Cells(h + 2, 18).value = DTGV1.Item(17, h).Value
            ' The picture is placed by copying it to the clipboard, selecting the anchor cell and
            ' pasting, which puts the image's top-left corner at that cell.
            If My.Computer.FileSystem.FileExists(DUONGHINH.Text) Then
                cellfirst = objSheet.Range(Cot_s)
                Clipboard.SetDataObject(Image)
                cellfirst.Select()
                objSheet.Paste()
                Clipboard.Clear()
            End If
            ' Disposing of both images on each pass releases the bitmap resources before the next
            ' row is read.
            Image.Dispose()
            Image = Nothing
            Bmp.Dispose()
            DUONGDAN.Text = ""
        Next
        ' After the loop, Excel is told to quit and the COM reference is released.
        objExcel.Quit()
        System.Runtime.InteropServices.Marshal.ReleaseComObject(objExcel)
    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        HTOEXCELL()
    End Sub
End Class
