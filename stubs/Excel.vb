' Plain stand-in for Microsoft Excel, which Form1 drives through COM and these machines lack.
' CreateObject("Excel.Application") makes it. It has no window: Quit prints the workbook to
' standard output instead.
Namespace Global.Excel
    <Runtime.InteropServices.ProgId("Excel.Application")>
    Public Class Application
        Public Property Visible As Boolean
        Public ReadOnly Property Workbooks As New Workbooks(Me)
        Public Property ActiveSheet As Worksheet

        Public ReadOnly Property Cells As Range
            Get
                Return ActiveSheet.Cells
            End Get
        End Property

        Public Sub Quit()
            If ActiveSheet IsNot Nothing Then ActiveSheet.Print()
        End Sub
    End Class

    Public Class Workbooks
        Private ReadOnly Application As Application

        Friend Sub New(ByVal application As Application)
            Me.Application = application
        End Sub

        Public Function Add() As Workbook
            Dim book As New Workbook
            book.Sheets.Add(New Worksheet)
            Application.ActiveSheet = book.Sheets(1)
            Return book
        End Function
    End Class

    Public Class Workbook
        ' Counted from 1, as Excel counts sheets.
        Public ReadOnly Property Sheets As New Microsoft.VisualBasic.Collection
    End Class

    Public Class Worksheet
        Friend ReadOnly Values As New SortedDictionary(Of Tuple(Of Integer, Integer), Object)
        Friend ReadOnly Pastes As New List(Of String)
        ''' <summary>
        ''' One height and one width serve the whole sheet, so setting RowHeight or ColumnWidth on
        ''' any range overwrites them; Excel sizes only the rows or columns of that range.
        ''' </summary>
        Friend RowHeight, ColumnWidth As Double
        Friend Selection As Range

        ' With no row and column: every cell of the sheet.
        Public ReadOnly Property Cells(Optional ByVal row As Integer = 0, Optional ByVal column As Integer = 0) As Range
            Get
                Return New Range(Me, row, column)
            End Get
        End Property

        ' An address such as "F2": column letters, then the row.
        Public Function Range(ByVal address As String) As Range
            ' Reads a single-cell address only. Excel also takes areas such as "A1:B2", but here
            ' CInt throws on the "1:B2" left after the letters.
            Dim column = 0, i = 0
            Do While Char.IsLetter(address(i))
                column = column * 26 + Asc(Char.ToUpper(address(i))) - 64
                i += 1
            Loop
            Return New Range(Me, CInt(address.Substring(i)), column)
        End Function

        ' Puts the clipboard's picture at the selected cell.
        Public Sub Paste()
            Dim picture = Clipboard.GetImage()
            Pastes.Add("paste " & Selection.Address & " " &
                       If(picture Is Nothing, "no picture", picture.Width & "x" & picture.Height))
        End Sub

        Friend Sub Print()
            Console.WriteLine("RowHeight " & RowHeight & " ColumnWidth " & ColumnWidth)
            For Each cell In Values
                Console.WriteLine(New Range(Me, cell.Key.Item1, cell.Key.Item2).Address & " " & cell.Value.ToString())
            Next
            Pastes.ForEach(AddressOf Console.WriteLine)
        End Sub
    End Class

    Public Class Range
        Private ReadOnly Sheet As Worksheet
        Private ReadOnly Row, Column As Integer

        Friend Sub New(ByVal sheet As Worksheet, ByVal row As Integer, ByVal column As Integer)
            Me.Sheet = sheet
            Me.Row = row
            Me.Column = column
        End Sub

        Friend ReadOnly Property Address As String
            Get
                Dim letters = ""
                Dim rest = Column
                Do While rest > 0
                    letters = Chr(65 + (rest - 1) Mod 26) & letters
                    rest = (rest - 1) \ 26
                Loop
                Return letters & Row
            End Get
        End Property

        ' An empty value, or DBNull, leaves the cell empty.
        Public WriteOnly Property Value As Object
            Set(ByVal value As Object)
                If value Is Nothing OrElse IsDBNull(value) Then
                    Sheet.Values.Remove(Tuple.Create(Row, Column))
                Else
                    Sheet.Values(Tuple.Create(Row, Column)) = value
                End If
            End Set
        End Property

        Public WriteOnly Property RowHeight As Double
            Set(ByVal value As Double)
                Sheet.RowHeight = value
            End Set
        End Property

        Public WriteOnly Property ColumnWidth As Double
            Set(ByVal value As Double)
                Sheet.ColumnWidth = value
            End Set
        End Property

        Public Sub [Select]()
            Sheet.Selection = Me
        End Sub
    End Class
End Namespace
