' These tests drive the linear and logistic regression start classes the way the host program
' does. Each test builds its work folder from a table in Tables and writes settings into the host.
' It then calls Load, and either works the dialog through ShowWith or calls run directly. The
' results are read back from the vdmNode1 output files. A second node loaded on the same TestHost
' keeps every setting not written again, so later runs inherit the earlier response and weight.
Imports IconBase2
Imports RIcons

''' <summary>Linear and logistic regression, through their start classes and the stand-in host.</summary>
Public Class RegressionTests

    ''' <summary>
    ''' Finds the 変数名 column by name and pairs each name with the value in the column to its right,
    ''' so a leading モデルID column does no harm. ToDictionary throws if a name repeats, so this suits
    ''' only single-model output.
    ''' </summary>
    Private Shared Function Coefficients(ByVal t As TestHost) As Dictionary(Of String, Double)
        Dim table = t.Output("coefficient")
        Dim names = TestHost.Column(table, "変数名")
        Dim values = table.Rows.Select(Function(r) Num(r(Array.IndexOf(table.Names, "変数名") + 1))).ToArray()
        Return Enumerable.Range(0, names.Length).ToDictionary(Function(i) names(i), Function(i) values(i))
    End Function

    <Fact>
    Public Sub LinearRegressionFitsFromTheDialogAndAgainFromItsSavedSettings()
        Dim t As New TestHost(Linear())
        Dim node As New clsStartLinearRegression
        Assert.True(t.Load(node))
        Dim form = TestHost.FormOf(node)
        TestHost.ShowWith(form, Function() node.show(),
                          Sub()
                              TestHost.Check(TestHost.Find(Of DataGridViewColSelect)(form, "DataGridViewPredictor"), "x1", "x2")
                              TestHost.Find(Of Button)(form, "ButtonOK1").PerformClick()
                          End Sub)
        Assert.False(node.paramFormCancelIsPushed())
        Assert.True(t.Host.runisOK)
        Dim coef = Coefficients(t)
        ' Linear builds y = 1 + 2 x1 - 3 x2 plus an error of at most 0.1, so the estimates round
        ' to 2.0 and -3.0 at one decimal place.
        Assert.Equal(2.0, coef("x1"), 1)
        Assert.Equal(-3.0, coef("x2"), 1)
        Dim result = t.Output("result")
        Assert.Equal({"y", "x1", "x2", "w", "y.予測", "残差"}, result.Names)
        ' In the first row, 残差 (column 5) must equal y (column 0) minus y.予測 (column 4), to six
        ' places.
        Assert.Equal(Num(result.Rows(0)(0)) - Num(result.Rows(0)(4)), Num(result.Rows(0)(5)), 6)
        Assert.Equal("Linear Models(lm)", t.Output("model").Rows(0)(0))
        Assert.Equal(1, t.Output("value").Rows.Count)

        ' The dialog opens again with the saved settings, and run uses them.
        File.Delete(Path.Combine(t.WorkDir, "vdmNode1.coefficient.vdt"))
        Dim again As New clsStartLinearRegression
        Assert.True(t.Load(again))
        Dim grid = TestHost.Find(Of DataGridViewColSelect)(TestHost.FormOf(again), "DataGridViewPredictor")
        ' The grid rows follow the input columns y, x1, x2 and w, so only x1 and x2 come back
        ' checked.
        Assert.Equal({False, True, True, False}, Enumerable.Range(0, 4).Select(Function(i) grid.checked(i)))
        Assert.True(again.run())
        Assert.Equal(2.0, Coefficients(t)("x1"), 1)
    End Sub

    <Fact>
    Public Sub LinearRegressionStepwiseSearchesFromTheInitialModelAndTheInterceptCanBeLeftOut()
        Dim t As New TestHost(Linear())
        ' The stepwise search starts from x1 alone, with w as weight, and may add x2.
        t.Settings("説明変数1", "x1", "説明変数.数", "1", "目的変数", "y", "重み列", "w", "変数選択法", "ステップワイズ法", "定数項", "あり")
        Dim node As New clsStartLinearRegression
        t.Load(node)
        Assert.True(node.run())
        ' Each visited model's coefficients, tagged with its model id; the last model takes x2 in.
        Dim steps = t.Output("coefficient")
        Assert.Equal("モデルID", steps.Names(0))
        ' The rows that share the last row's model id are the final model's coefficients, and r(1)
        ' holds the variable name.
        Dim last = steps.Rows.Where(Function(r) r(0) = steps.Rows.Last()(0)).Select(Function(r) r(1)).ToArray()
        Assert.Contains("x2", last)
        ' The value table has one row for each visited model id.
        Assert.Equal(t.Output("value").Rows.Count, steps.Rows.Select(Function(r) r(0)).Distinct().Count())

        ' 目的変数 and 重み列 keep their earlier values. Without an intercept the keys are exactly x1 and
        ' x2, compared in order.
        t.Settings("説明変数2", "x2", "説明変数.数", "2", "変数選択法", "ユーザ指定", "定数項", "なし")
        node = New clsStartLinearRegression
        t.Load(node)
        Assert.True(node.run())
        Assert.Equal({"x1", "x2"}, Coefficients(t).Keys)
    End Sub

    <Fact>
    Public Sub LinearRegressionRefusesADialogWithNoPredictorAndCancelRunsNothing()
        Dim t As New TestHost(Linear())
        Dim node As New clsStartLinearRegression
        t.Load(node)
        Dim form = TestHost.FormOf(node)
        Dim openAfterOK As Boolean
        Dim boxes = TestHost.ShowWith(form, Function() node.show(),
                                      Sub()
                                          TestHost.Find(Of Button)(form, "ButtonOK1").PerformClick()
                                          ' Read before Cancel: a form still visible after OK
                                          ' means OK was refused. The timer in ShowWith closes the
                                          ' warning box and keeps its text.
                                          openAfterOK = form.Visible
                                          TestHost.Find(Of Button)(form, "ButtonCancel1").PerformClick()
                                      End Sub)
        Assert.True(openAfterOK)
        Assert.Contains(boxes, Function(b) b.Contains("説明変数を1つ以上選択してください。"))
        Assert.True(node.paramFormCancelIsPushed())
        Assert.False(t.Host.runisOK)
        Assert.False(File.Exists(Path.Combine(t.WorkDir, "vdmNode1.result.vdt")))
    End Sub

    <Fact>
    Public Sub SettingsThatFailToLoadLeaveNoPredictorChecked()
        ' More predictor rows than the grid has columns, and a response that is gone.
        Dim table As String = """g"",""a"",""b"",""c"",""d"",""e""" & vbLf & """A"",1,2,3,4,5" & vbLf
        ' Both start classes must survive settings that name predictors and a response that cannot
        ' be restored.
        For Each node As Object In {New clsStartLinearRegression, New clsStartLogisticRegression}
            Dim t As New TestHost(table)
            t.Settings("説明変数1", "d", "説明変数2", "e", "説明変数.数", "2", "目的変数", "gone")
            Assert.True(t.Load(node))
            Dim grid = TestHost.Find(Of DataGridViewColSelect)(TestHost.FormOf(node), "DataGridViewPredictor")
            Assert.All(Enumerable.Range(0, grid.RowCount), Sub(i) Assert.False(grid.checked(i)))
        Next
    End Sub

    <Fact>
    Public Sub LogisticRegressionGivesClassProbabilitiesForThreeClassesAndStepsForTwo()
        Dim t As New TestHost(Classes())
        t.Settings("説明変数1", "x", "説明変数.数", "1", "目的変数", "group", "重み列", "なし", "変数選択法", "ユーザ指定", "定数項", "あり")
        Dim node As New clsStartLogisticRegression
        Assert.True(t.Load(node))
        Assert.True(node.run())
        Dim result = t.Output("result")
        ' The first four result columns are the inputs x, z, group and pass. One probability
        ' column follows per class.
        Assert.Equal({"A.確率", "B.確率", "C.確率"}, result.Names.Skip(4))
        Assert.All(result.Rows, Sub(r) Assert.Equal(1.0, Num(r(4)) + Num(r(5)) + Num(r(6)), 6))
        ' Row 0 is x = 1, in class A, and row 29 is x = 30, in class C, so each should favour its
        ' own class.
        Assert.True(Num(result.Rows(0)(4)) > 0.5 AndAlso Num(result.Rows(29)(6)) > 0.5)
        ' Only B and C have coefficients, which leaves A with none.
        Assert.Equal({"B", "C"}, TestHost.Column(t.Output("coefficient"), "目的変数").Distinct())

        t.Settings("目的変数", "pass", "変数選択法", "変数減少法", "説明変数2", "z", "説明変数.数", "2")
        node = New clsStartLogisticRegression
        t.Load(node)
        Assert.True(node.run())
        ' With the two classes no and yes, the result ends in a single yes.確率 column.
        Assert.Equal("yes.確率", t.Output("result").Names.Last())
        Assert.Equal("モデルID", t.Output("coefficient").Names(0))
        Assert.Equal("Multinomial Log-linear Models(multinom)", t.Output("model").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub RErrorsReachTheHostAndTheRunAnswersFalse()
        ' Every x is NA, so the fit in R fails, and its error text reaches Messages through the
        ' redirected console.
        Dim t As New TestHost("""y"",""x""" & vbLf & "1,NA" & vbLf & "2,NA" & vbLf)
        t.Settings("説明変数1", "x", "説明変数.数", "1", "目的変数", "y", "重み列", "なし", "変数選択法", "ユーザ指定", "定数項", "あり")
        Dim node As New clsStartLinearRegression
        t.Load(node)
        Assert.False(node.run())
        Assert.False(t.Host.runisOK)
        Assert.Contains("Error", t.Messages.ToString())
        Assert.False(File.Exists(Path.Combine(t.WorkDir, "vdmNode1.result.vdt")))
    End Sub
End Class
