' Stand-in for the host's table ("vdt") files, shared by the stand-in host and run server: a table is
' CSV text in UTF-8 with a header row, quoted as R's write.csv(row.names=FALSE) writes it, NA for
' missing values.
Imports System.Globalization
Imports System.IO
Imports System.Text

Public Class VdtTable
    Public Names As String()
    Public Rows As New List(Of String())

    Public Shared Function Read(ByVal path As String) As VdtTable
        Dim records As List(Of String()) = ParseCsv(File.ReadAllText(path, Encoding.UTF8))
        Dim table As New VdtTable
        table.Names = If(records.Count > 0, records(0), New String() {})
        For i As Integer = 1 To records.Count - 1
            table.Rows.Add(records(i))
        Next
        Return table
    End Function

    Private Shared Function ParseCsv(ByVal text As String) As List(Of String())
        Dim records As New List(Of String())
        Dim fields As New List(Of String)
        Dim field As New StringBuilder
        Dim quoted As Boolean = False
        Dim i As Integer = 0
        While i < text.Length
            Dim c As Char = text(i)
            If quoted Then
                If c = """"c AndAlso i + 1 < text.Length AndAlso text(i + 1) = """"c Then
                    field.Append(c)
                    i += 1
                ElseIf c = """"c Then
                    quoted = False
                Else
                    field.Append(c)
                End If
            ElseIf c = """"c Then
                quoted = True
            ElseIf c = ","c Then
                fields.Add(field.ToString())
                field.Clear()
            ElseIf c = vbLf OrElse c = vbCr Then
                If c = vbCr AndAlso i + 1 < text.Length AndAlso text(i + 1) = vbLf Then i += 1
                fields.Add(field.ToString())
                field.Clear()
                records.Add(fields.ToArray())
                fields.Clear()
            Else
                field.Append(c)
            End If
            i += 1
        End While
        If field.Length > 0 OrElse fields.Count > 0 Then
            fields.Add(field.ToString())
            records.Add(fields.ToArray())
        End If
        Return records
    End Function

    ''' <summary>Column type read off the values: 1 string, 2 integer, 3 real.</summary>
    Public Function ColumnType(ByVal col As Integer) As Short
        Dim type As Short = 2
        Dim l As Long, d As Double
        For Each row As String() In Rows
            Dim v As String = row(col)
            If v = "NA" OrElse v = "" Then Continue For
            If Long.TryParse(v, NumberStyles.Integer, CultureInfo.InvariantCulture, l) Then Continue For
            If Double.TryParse(v, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then
                type = 3
            Else
                Return 1
            End If
        Next
        Return type
    End Function

    Public Function Number(ByVal row As Integer, ByVal col As Integer) As Double
        Dim d As Double
        If Double.TryParse(Rows(row)(col), NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return d
        Return Double.NaN
    End Function

    Public Sub Write(ByVal path As String)
        Dim sb As New StringBuilder
        sb.Append(String.Join(",", Names.Select(Function(n) Quote(n))) & vbLf)
        For Each row As String() In Rows
            sb.Append(String.Join(",", row.Select(Function(v) Field(v))) & vbLf)
        Next
        File.WriteAllText(path, sb.ToString(), New UTF8Encoding(False))
    End Sub

    Private Shared Function Field(ByVal v As String) As String
        Dim d As Double
        If v = "NA" OrElse Double.TryParse(v, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return v
        Return Quote(v)
    End Function

    Private Shared Function Quote(ByVal v As String) As String
        Return """" & v.Replace("""", """""") & """"
    End Function
End Class
