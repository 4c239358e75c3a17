' Stand-in for the host's table viewer (dataViewer\gv2client.exe, not to be had here): prints its
' title and, for each table, its name and row count.
'   gv2client.exe -t <title> -i <icon> <table.vdt ...> -n <name ...>
Imports System.IO

Module Viewer
    Sub Main(ByVal args As String())
        Dim files As New List(Of String), names As New List(Of String)
        Dim i As Integer = 0
        While i < args.Length
            Select Case args(i)
                Case "-t"
                    i += 1
                    Console.WriteLine("viewer: " & args(i))
                Case "-i"
                    i += 1
                Case "-n"
                    names.AddRange(args.Skip(i + 1))
                    Exit While
                Case Else
                    files.Add(args(i))
            End Select
            i += 1
        End While
        For f As Integer = 0 To files.Count - 1
            ' The header line is not a row.
            Console.WriteLine("table " & If(f < names.Count, names(f), files(f)) & ": " & (File.ReadAllLines(files(f)).Length - 1) & " rows")
        Next
    End Sub
End Module
