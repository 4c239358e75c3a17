' Drives clsStartRScript through TestHost, either from a definition file vdmNode1.R.ifo written
' into the work folder or by editing the dialog inside ShowWith. The definition names the R input
' tables and the output tables and holds the script; loading it declares the outputs on the host,
' and run, or the dialog's Run and OK, produces them. Further checks cover Save round-tripping the
' script, Load exposing an added input to one-line commands, and scripts or lines that do not
' parse being reported in the message pane or the host's messages.
Imports System.Text
Imports RIcons

''' <summary>The R-script node, through clsStartRScript and the stand-in host.</summary>
Public Class RScriptTests

    <Fact>
    Public Sub SavedDefinitionRunsWithoutTheDialog()
        Dim t As New TestHost(Linear())
        ' The definition file is written in code page 932; its keys give the input name d and the
        ' outputs big and stats, and the script lies between $$$start and $$$end.
        File.WriteAllText(Path.Combine(t.WorkDir, "vdmNode1.R.ifo"),
                          "## R-Script" & vbCrLf & "入力テーブル名=d" & vbCrLf & "出力テーブル名=big,stats" & vbCrLf & "定義=" & vbCrLf & "$$$start" & vbCrLf &
                          "big = d[d$y > 10,]" & vbCrLf & "stats = data.frame(n=nrow(d))" & vbCrLf & "$$$end" & vbCrLf, Encoding.GetEncoding(932))
        Dim node As New clsStartRScript
        Assert.True(t.Load(node))
        ' Outputs are declared at load time from the saved definition, before any run.
        Assert.Equal({"big", "stats"}, t.Host.OutputNames)
        Assert.True(node.run())
        Assert.True(t.Host.runisOK)
        Assert.All(TestHost.Column(t.Output("big"), "y"), Sub(y) Assert.True(Num(y) > 10))
        ' stats holds nrow(d), so 20 is the Linear() table's row count.
        Assert.Equal("20", t.Output("stats").Rows(0)(0))
        Assert.False(node.paramFormCancelIsPushed())
    End Sub

    <Fact>
    Public Sub SavedDefinitionIsReadBackTheSame()
        Dim t As New TestHost(Linear())
        Dim node As New clsStartRScript
        Assert.True(t.Load(node))
        ' With no saved definition, the node declares a single result output.
        Assert.Equal({"result"}, t.Host.OutputNames)
        Dim form = TestHost.FormOf(node)
        Dim script = "top = head(d, 3)" & vbCrLf & "n = data.frame(n=nrow(d))"
        TestHost.ShowWith(form, Function() node.show(),
                          Sub()
                              TestHost.Find(Of Control)(form, "TextBoxScript").Text = script
                              ' The input and output grids are bound to DataTables, so edits go
                              ' straight into their rows: input d, outputs top and n.
                              Dim inputs = DirectCast(TestHost.Find(Of DataGridView)(form, "DataGridViewInput").DataSource, DataTable)
                              inputs.Rows(0)(0) = "d"
                              Dim outputs = DirectCast(TestHost.Find(Of DataGridView)(form, "DataGridViewOutput").DataSource, DataTable)
                              outputs.Rows(0)(0) = "top"
                              outputs.Rows.Add("n")
                              ' Save writes the definition before Cancel closes the dialog, so the
                              ' next load still sees it.
                              TestHost.Find(Of Button)(form, "ButtonSave").PerformClick()
                              TestHost.Find(Of Button)(form, "ButtonCancel").PerformClick()
                          End Sub)
        Assert.True(node.paramFormCancelIsPushed())

        Dim again As New clsStartRScript
        Assert.True(t.Load(again))
        Assert.Equal({"top", "n"}, t.Host.OutputNames)
        ' The script must come back character for character, CRLF included.
        Assert.Equal(script, TestHost.FormOf(again).Controls.Find("TextBoxScript", True)(0).Text)
        Assert.True(again.run())
        ' head(d, 3) keeps three rows.
        Assert.Equal(3, t.Output("top").Rows.Count)
    End Sub

    <Fact>
    Public Sub FullRunLoadsAnAddedInputKeepsItsResultThroughOKAndAScriptThatDoesNotParseMarksNone()
        ' Two input tables: the saved script names only d, and the second is added in the dialog
        ' as e.
        Dim t As New TestHost(Linear(), Classes())
        File.WriteAllText(Path.Combine(t.WorkDir, "vdmNode1.R.ifo"), "## R-Script" & vbCrLf & "入力テーブル名=d" & vbCrLf & "出力テーブル名=top" & vbCrLf &
                          "定義=" & vbCrLf & "$$$start" & vbCrLf & "top = head(d, 3)" & vbCrLf & "$$$end" & vbCrLf, Encoding.GetEncoding(932))
        Dim node As New clsStartRScript
        t.Load(node)
        Dim form = TestHost.FormOf(node)
        Dim loaded As String = ""
        TestHost.ShowWith(form, Function() node.show(),
                          Sub()
                              DirectCast(TestHost.Find(Of DataGridView)(form, "DataGridViewInput").DataSource, DataTable).Rows.Add("e")
                              ' Load brings the inputs into R so the one-line command can see e;
                              ' Classes() has 30 rows, which the message must report.
                              TestHost.Find(Of Button)(form, "ButtonLoad").PerformClick()
                              TestHost.Find(Of TextBox)(form, "TextBoxOneLine").Text = "cat('rows', nrow(e))"
                              TestHost.Find(Of Button)(form, "ButtotOneLine").PerformClick()
                              loaded = TestHost.Find(Of RichTextBox)(form, "RichTextBoxMessage").Text
                              TestHost.Find(Of Control)(form, "TextBoxScript").Text = "top = head(e, 4)"
                              ' Run with the edited script, then OK, keeps that result: top
                              ' becomes head(e, 4).
                              TestHost.Find(Of Button)(form, "ButtonRun").PerformClick()
                              TestHost.Find(Of Button)(form, "ButtonOK").PerformClick()
                          End Sub)
        Assert.Contains("rows 30", loaded)
        Assert.Equal(4, t.Output("top").Rows.Count)

        node = New clsStartRScript
        t.Load(node)
        form = TestHost.FormOf(node)
        ' Only messages written after this point are checked, so the first session's output cannot
        ' satisfy the asserts.
        Dim before As Integer = t.Messages.Length
        TestHost.ShowWith(form, Function() node.show(),
                          Sub()
                              TestHost.Find(Of Control)(form, "TextBoxScript").Text = "top = head(e,"
                              ' A script cut off mid-call does not parse, so Run must report it
                              ' and leave no result before Cancel.
                              TestHost.Find(Of Button)(form, "ButtonRun").PerformClick()
                              TestHost.Find(Of Button)(form, "ButtonCancel").PerformClick()
                          End Sub)
        Assert.Contains("スクリプトが正しくありません。", t.Messages.ToString(before, t.Messages.Length - before))
        Assert.DoesNotContain("has result: True", t.Messages.ToString(before, t.Messages.Length - before))
    End Sub

    <Fact>
    Public Sub LineWithASyntaxErrorIsRefused()
        Dim t As New TestHost(Linear())
        Dim node As New clsStartRScript
        t.Load(node)
        Dim form = TestHost.FormOf(node)
        Dim messages As String = "", refusedLine As String = "", runLine As String = Nothing
        TestHost.ShowWith(form, Function() node.show(),
                          Sub()
                              Dim line = TestHost.Find(Of TextBox)(form, "TextBoxOneLine")
                              ' An unfinished line is refused and stays in the box, while a line
                              ' that runs clears the box and prints 42 to the message pane.
                              line.Text = "x = ("
                              TestHost.Find(Of Button)(form, "ButtotOneLine").PerformClick()
                              refusedLine = line.Text
                              line.Text = "cat(6 * 7)"
                              TestHost.Find(Of Button)(form, "ButtotOneLine").PerformClick()
                              runLine = line.Text
                              messages = TestHost.Find(Of RichTextBox)(form, "RichTextBoxMessage").Text
                              TestHost.Find(Of Button)(form, "ButtonCancel").PerformClick()
                          End Sub)
        Assert.Equal("x = (", refusedLine)
        Assert.Equal("", runLine)
        ' The pane holds R's own parse error beside the node's message.
        Assert.Contains("unexpected end of input", messages)
        Assert.Contains("スクリプトが正しくありません。", messages)
        Assert.Contains("42", messages)
    End Sub
End Class
