Namespace Strings
    ''' <summary>
    ''' Reads delimited text into a DataTable, one row per record. Blank records are skipped.
    ''' </summary>
    Public Class CSVStringReader
        ''' <summary>
        ''' True: the first record names the columns. False: the columns are named Column1,
        ''' Column2, ... and the first record is data.
        ''' </summary>
        Public Property HeaderIsFirstLine As Boolean = True
        Public Property Delimiter As Char = ","c
        Public Property RecordTerminator As String = vbCrLf

        Public Function fromString(text As String) As DataTable
            Dim table As New DataTable
            Dim records = text.Split({RecordTerminator}, StringSplitOptions.None).Where(Function(r) r.Trim().Length > 0).Select(Function(r) r.Split(Delimiter)).ToList()
            If records.Count = 0 Then Return table

            For i = 0 To records(0).Length - 1
                table.Columns.Add(If(HeaderIsFirstLine, records(0)(i), "Column" & (i + 1)))
            Next
            For Each fields In records.Skip(If(HeaderIsFirstLine, 1, 0))
                table.Rows.Add(fields.Take(table.Columns.Count).ToArray())
            Next
            Return table
        End Function
    End Class
End Namespace
