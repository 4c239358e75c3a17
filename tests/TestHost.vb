Imports System.Text
Imports IconBase2
Imports NodeHost
Imports VMSDLLNode

''' <summary>
''' A work folder with its stand-in host, and the steps the host program takes with a node.
''' </summary>
Public Class TestHost
    Public ReadOnly WorkDir As String
    Public ReadOnly Host As HostObject
    Public ReadOnly Messages As New StringBuilder

    Public Sub New(ParamArray tables As String())
        WorkDir = Path.Combine(Path.GetTempPath(), "nodetests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(WorkDir)
        Dim files As New List(Of String)
        For i As Integer = 0 To tables.Length - 1
            files.Add(Path.Combine(WorkDir, "input" & i & ".csv"))
            File.WriteAllText(files(i), tables(i), New UTF8Encoding(False))
        Next
        Host = New HostObject(WorkDir, files.ToArray())
        Console.SetOut(New StringWriter(Messages))
    End Sub

    ''' <summary>initSet and loadObject, as the host program calls them.</summary>
    Public Function Load(ByVal node As Object) As Boolean
        node.initSet(Host)
        Return node.loadObject(Host)
    End Function

    Public Sub Settings(ParamArray keyValues As String())
        For i As Integer = 0 To keyValues.Length - 1 Step 2
            Host.writeInfoMsg(keyValues(i), keyValues(i + 1))
        Next
    End Sub

    Public Function Output(ByVal name As String) As VdtTable
        Return VdtTable.Read(Path.Combine(WorkDir, "vdmNode1." & name & ".vdt"))
    End Function

    ''' <summary>The values of a column of a table, by column name.</summary>
    Public Shared Function Column(ByVal table As VdtTable, ByVal name As String) As String()
        Dim c As Integer = Array.IndexOf(table.Names, name)
        Return table.Rows.Select(Function(r) r(c)).ToArray()
    End Function

    ''' <summary>
    ''' Shows a form modally, lets act set its controls and press its buttons once it is shown, and
    ''' closes each message box that opens meanwhile, keeping its text.
    ''' </summary>
    Public Shared Function ShowWith(ByVal form As Form, ByVal show As Func(Of Object), ByVal act As Action) As List(Of String)
        Dim boxes As New List(Of String)
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                       If f IsNot form AndAlso f.Modal Then
                                           boxes.Add(BoxText(f))
                                           f.Close()
                                       End If
                                   Next
                               End Sub
        AddHandler form.Shown, Sub()
                                   timer.Start()
                                   act()
                               End Sub
        show()
        timer.Stop()
        Return boxes
    End Function

    ''' <summary>A message box's text, which it keeps in a field of its own.</summary>
    Private Shared Function BoxText(ByVal box As Form) As String
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Return String.Join(" ", box.GetType().GetFields(flags).Where(Function(x) x.FieldType Is GetType(String)).Select(Function(x) x.GetValue(box)))
    End Function

    ''' <summary>The dialog that a start class created in loadObject.</summary>
    Public Shared Function FormOf(ByVal node As Object) As Form
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim t As Type = node.GetType()
        While t.GetField("theForm", flags) Is Nothing
            t = t.BaseType
        End While
        Return DirectCast(t.GetField("theForm", flags).GetValue(node), Form)
    End Function

    ''' <summary>Checks the rows of a column picker grid by column name, and unchecks the others.</summary>
    Public Shared Sub Check(ByVal grid As DataGridViewColSelect, ParamArray names As String())
        For i As Integer = 0 To grid.RowCount - 1
            If names.Contains(grid(1, i).Value.ToString()) Then grid.check(i) Else grid.uncheck(i)
        Next
    End Sub

    Public Shared Function Find(Of T As Control)(ByVal form As Control, ByVal name As String) As T
        Return DirectCast(form.Controls.Find(name, True)(0), T)
    End Function
End Class

''' <summary>Small tables made for the tests.</summary>
Public Module Tables
    Private Function Csv(ByVal header As String, ByVal rows As IEnumerable(Of String)) As String
        Return header & vbLf & String.Join(vbLf, rows) & vbLf
    End Function

    ''' <summary>y = 1 + 2 x1 - 3 x2 with a small error; w a weight.</summary>
    Public Function Linear() As String
        Dim e As Double() = {0.1, -0.1, 0.05, -0.05}
        Return Csv("""y"",""x1"",""x2"",""w""", Enumerable.Range(1, 20).Select(Function(i) String.Format(Globalization.CultureInfo.InvariantCulture,
                   "{0},{1},{2},{3}", 1 + 2 * i - 3 * ((i * 7) Mod 11) + e(i Mod 4), i, (i * 7) Mod 11, 1 + i Mod 3)))
    End Function

    ''' <summary>Three classes along x, and two classes (pass) along x, with a few rows flipped.</summary>
    Public Function Classes() As String
        Return Csv("""x"",""z"",""group"",""pass""", Enumerable.Range(1, 30).Select(Function(i)
            Dim g As String = If(i = 9 OrElse i = 22, "B", If(i = 12, "A", If(i = 19, "C", If(i <= 10, "A", If(i <= 20, "B", "C")))))
            Dim pass As String = If(i = 12 OrElse i = 20, "yes", If(i = 18 OrElse i = 25, "no", If(i > 15, "yes", "no")))
            Return String.Format("{0},{1},""{2}"",""{3}""", i, (i * 5) Mod 7, g, pass)
        End Function))
    End Function

    ''' <summary>Six scores driven by two factors: the first three by one, the last three by the other.</summary>
    Public Function Factors() As String
        Dim rnd As New Random(1)
        Dim noise = Function() rnd.NextDouble() + rnd.NextDouble() + rnd.NextDouble() - 1.5
        Return Csv("""math"",""physics"",""chemistry"",""english"",""history"",""art""", Enumerable.Range(1, 80).Select(Function(i)
            Dim a As Double = 2 * noise(), b As Double = 2 * noise()
            Return String.Join(",", {a + 0.5 * noise(), a + 0.5 * noise(), a + 0.6 * noise(), b + 0.5 * noise(), b + 0.5 * noise(), b + 0.6 * noise()}.
                               Select(Function(v) (50 + 10 * v).ToString("0.00", Globalization.CultureInfo.InvariantCulture)))
        End Function))
    End Function

    ''' <summary>A monthly series with trend, season and a temperature regressor.</summary>
    Public Function Series() As String
        Dim rnd As New Random(2)
        Return Csv("""month"",""sales"",""temperature""", Enumerable.Range(0, 48).Select(Function(t)
            Dim temp As Double = 15 + 10 * Math.Sin(2 * Math.PI * t / 12) + rnd.NextDouble()
            Dim sales As Double = 100 + 0.8 * t + 12 * Math.Sin(2 * Math.PI * t / 12) + 0.5 * temp + 4 * rnd.NextDouble()
            Return String.Format(Globalization.CultureInfo.InvariantCulture, "{0},{1:0.00},{2:0.0}", t + 1, sales, temp)
        End Function))
    End Function

    Public Function Num(ByVal v As String) As Double
        Return Double.Parse(v, Globalization.CultureInfo.InvariantCulture)
    End Function
End Module
