' Replacement for the System.Data.OleDb classes that Form1 calls with the ACE OLEDB provider, which
' reads workbooks on Windows only. Here the NuGet package ExcelDataReader reads the .xls or .xlsx.
Namespace Global.System.Data.OleDb
    Public Class OleDbConnection
        Private ReadOnly DataSource As String
        Friend Reader As ExcelDataReader.IExcelDataReader

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Dim builder As New Common.DbConnectionStringBuilder With {.ConnectionString = connectionString}
            DataSource = builder("Data Source")
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return If(Reader Is Nothing, ConnectionState.Closed, ConnectionState.Open)
            End Get
        End Property

        Public Sub Open()
            Dim stream = IO.File.OpenRead(DataSource)
            Try
                Reader = ExcelDataReader.ExcelReaderFactory.CreateReader(stream)
            Catch
                stream.Dispose()
                Throw
            End Try
        End Sub

        Public Sub Close()
            If Reader IsNot Nothing Then Reader.Dispose()
            Reader = Nothing
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly SelectCommandText As String
        Private ReadOnly SelectConnection As OleDbConnection

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            Me.SelectCommandText = selectCommandText
            Me.SelectConnection = selectConnection
        End Sub

        ''' <summary>
        ''' Reads the sheet named in the SELECT as [Name$]: its first row gives the column names.
        ''' </summary>
        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Dim sheet = Text.RegularExpressions.Regex.Match(SelectCommandText, "\[(.+)\$\]").Groups(1).Value
            ' Open must be called first, because a closed connection leaves Reader as Nothing and
            ' this line then fails. The real Fill opens a closed connection itself and closes it
            ' again afterwards.
            Dim reader = SelectConnection.Reader
            reader.Reset()
            Do Until String.Equals(reader.Name, sheet, StringComparison.OrdinalIgnoreCase)
                If Not reader.NextResult() Then
                    Throw New ArgumentException("'" & sheet & "$' is not a valid name. No such sheet in the workbook.")
                End If
            Loop
            If reader.Read() Then
                For i = 0 To reader.FieldCount - 1
                    ' Every column is typed Object, whereas the provider gives each column a data
                    ' type.
                    dataTable.Columns.Add(Convert.ToString(reader.GetValue(i)), GetType(Object))
                Next
            End If
            Do While reader.Read()
                Dim row = dataTable.NewRow()
                For i = 0 To dataTable.Columns.Count - 1
                    row(i) = reader.GetValue(i)
                Next
                dataTable.Rows.Add(row)
            Loop
            Return dataTable.Rows.Count
        End Function

        Public Sub Dispose()
        End Sub
    End Class

    Public Class OleDbCommandBuilder
        Public Sub New(ByVal adapter As OleDbDataAdapter)
        End Sub
    End Class
End Namespace
