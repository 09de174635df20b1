Namespace Settings
    ''' <summary>
    ''' Splits a command line into its switches. "/debug" gives the key "debug" with an empty value,
    ''' -File="C:\a b.exe" the key "File" with the value C:\a b.exe. Keys match case-insensitively;
    ''' words that start with neither "/" nor "-" are left out.
    ''' </summary>
    Public Class CommandLineParser
        Private ReadOnly _Items As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        Public ReadOnly Property Items As Dictionary(Of String, String)
            Get
                Return _Items
            End Get
        End Property

        ''' <summary>
        ''' The text after "=" without its quotes, or "" for a switch without a value.
        ''' </summary>
        Public ReadOnly Property Item(key As String) As String
            Get
                Return _Items(key)
            End Get
        End Property

        Public Sub New(commandLine As String)
            ' Mono quotes a whole argument that holds a space: "-URL=a b" as well as -URL="a b".
            For Each word In SplitWords(commandLine).Select(Function(w) w.Replace("""", ""))
                If word.StartsWith("/") OrElse word.StartsWith("-") Then
                    Dim separator = word.IndexOf("="c)
                    If separator < 0 Then
                        _Items(word.Substring(1)) = ""
                    Else
                        _Items(word.Substring(1, separator - 1)) = word.Substring(separator + 1)
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Splits at spaces outside quotes. A quote left open runs to the end of the line.
        ''' </summary>
        Private Shared Iterator Function SplitWords(commandLine As String) As IEnumerable(Of String)
            Dim word As New Text.StringBuilder
            Dim inQuotes = False
            For Each c In commandLine & " "
                If c = """"c Then inQuotes = Not inQuotes
                If c = " "c AndAlso Not inQuotes Then
                    If word.Length > 0 Then Yield word.ToString()
                    word.Clear()
                Else
                    word.Append(c)
                End If
            Next
            If word.Length > 0 Then Yield word.ToString()
        End Function
    End Class
End Namespace
