' Stand-in for the native kmeans function of KMeansDLL.dll (not to be had here): k-means++ on the
' numeric columns of the input table. It reads input_vdt_file, input (name,type pairs) and cluster_num
' from the node's info file, writes its progress into the status file and stops when the stop file
' is removed.
Imports System.IO
Imports System.Text

Public Class KMeansDLL
    Private m_ifoFile, m_statusFile, m_stopFile As String
    Public result As VdtTable
    Public clusterInfo As VdtTable

    Public Sub New(ByVal ifoFile As String, ByVal statusFile As String, ByVal stopFile As String)
        m_ifoFile = ifoFile
        m_statusFile = statusFile
        m_stopFile = stopFile
    End Sub

    ''' <summary>0 on success; 1 when a setting is missing; 2 when stopped.</summary>
    Public Function run() As Integer
        Dim settings As New Dictionary(Of String, String)
        For Each line As String In File.ReadAllLines(m_ifoFile, Encoding.GetEncoding(932))
            Dim pos As Integer = line.IndexOf("="c)
            If pos > 0 Then settings(line.Substring(0, pos)) = line.Substring(pos + 1)
        Next
        Dim k As Integer
        If Not settings.ContainsKey("input_vdt_file") OrElse Not settings.ContainsKey("input") OrElse
           Not settings.ContainsKey("cluster_num") OrElse Not Integer.TryParse(settings("cluster_num"), k) OrElse k < 1 Then Return 1

        Dim table As VdtTable = VdtTable.Read(settings("input_vdt_file"))
        Dim spec As String() = settings("input").Split(","c)
        Dim cols As New List(Of Integer)
        For c As Integer = 0 To spec.Length \ 2 - 1
            If spec(2 * c + 1) = "2" OrElse spec(2 * c + 1) = "3" Then cols.Add(c)
        Next
        Dim points As New List(Of Double())
        Dim rowOf As New List(Of Integer)
        For r As Integer = 0 To table.Rows.Count - 1
            Dim p As Double() = cols.Select(Function(c) table.Number(r, c)).ToArray()
            If Not p.Any(Function(v) Double.IsNaN(v)) Then
                points.Add(p)
                rowOf.Add(r)
            End If
        Next
        If points.Count < k OrElse cols.Count = 0 Then Return 1

        ' k-means++ seeds: the first at random, each next one with probability proportional to the
        ' squared distance to its nearest seed.
        Dim rnd As New Random(0)
        Dim centres As New List(Of Double()) From {points(rnd.Next(points.Count))}
        While centres.Count < k
            Dim d2 As Double() = points.Select(Function(p) centres.Min(Function(c) dist2(p, c))).ToArray()
            Dim target As Double = rnd.NextDouble() * d2.Sum()
            Dim i As Integer = 0
            While i < points.Count - 1 AndAlso target >= d2(i)
                target -= d2(i)
                i += 1
            End While
            centres.Add(points(i))
        End While

        ' Lloyd's iterations until no point changes cluster.
        Dim assign(points.Count - 1) As Integer
        For i As Integer = 0 To assign.Length - 1
            assign(i) = -1
        Next
        Dim changed As Boolean = True, iteration As Integer = 0
        While changed
            If Not File.Exists(m_stopFile) Then Return 2
            changed = False
            For i As Integer = 0 To points.Count - 1
                Dim p As Double() = points(i)
                Dim best As Integer = Enumerable.Range(0, k).OrderBy(Function(c) dist2(p, centres(c))).First()
                If best <> assign(i) Then
                    assign(i) = best
                    changed = True
                End If
            Next
            For c As Integer = 0 To k - 1
                Dim members As Double()() = Enumerable.Range(0, points.Count).Where(Function(i) assign(i) = c).Select(Function(i) points(i)).ToArray()
                If members.Length > 0 Then centres(c) = Enumerable.Range(0, cols.Count).Select(Function(j) members.Average(Function(m) m(j))).ToArray()
            Next
            iteration += 1
            File.WriteAllText(m_statusFile, Math.Min(99, iteration * 10).ToString())
        End While

        result = New VdtTable With {.Names = table.Names.Concat({"cluster"}).ToArray()}
        For r As Integer = 0 To table.Rows.Count - 1
            Dim i As Integer = rowOf.IndexOf(r)
            result.Rows.Add(table.Rows(r).Concat({If(i < 0, "NA", (assign(i) + 1).ToString())}).ToArray())
        Next
        clusterInfo = New VdtTable With {.Names = {"cluster", "size"}.Concat(cols.Select(Function(c) table.Names(c))).ToArray()}
        For c As Integer = 0 To k - 1
            Dim size As Integer = assign.Count(Function(a) a = c)
            clusterInfo.Rows.Add({(c + 1).ToString(), size.ToString()}.Concat(centres(c).Select(Function(v) v.ToString(Globalization.CultureInfo.InvariantCulture))).ToArray())
        Next
        File.WriteAllText(m_statusFile, "100")
        Return 0
    End Function

    Private Shared Function dist2(ByVal a As Double(), ByVal b As Double()) As Double
        Dim s As Double = 0
        For j As Integer = 0 To a.Length - 1
            s += (a(j) - b(j)) ^ 2
        Next
        Return s
    End Function
End Class
