' Works in two steps: ModelTable runs a model node on a training table and returns the path of the
' model file it wrote, then Predict hands a new table and that file as two inputs to
' clsStartPredict and reads its first output. Checks cover the predicted column names and values
' for linear, logistic and factor models, and that a model type the node does not take fails both
' load and run.
Imports RIcons

''' <summary>clsStartPredict on models that the model nodes saved.</summary>
Public Class PredictTests

    ''' <summary>Runs a model node on its table from settings and gives the model table it wrote.</summary>
    Private Shared Function ModelTable(ByVal node As Object, ByVal table As String, ParamArray settings As String()) As String
        Dim t As New TestHost(table)
        t.Settings(settings)
        t.Load(node)
        Assert.True(node.run())
        ' The model node writes its model to vdmNode1.model.vdt in that host's work folder; the
        ' path becomes Predict's second input.
        Return Path.Combine(t.WorkDir, "vdmNode1.model.vdt")
    End Function

    ''' <summary>Scores a table with a model table through clsStartPredict, as the host does.</summary>
    Private Shared Function Predict(ByVal table As String, ByVal model As String) As VMSDLLNode.VdtTable
        Dim t As New TestHost(table)
        Dim node As New clsStartPredict
        ' A separate host object gets the new table and the model file as inputs 0 and 1.
        Dim host As New NodeHost.HostObject(t.WorkDir, {t.Host.getInputVdtFile(0), model})
        node.initSet(host)
        Assert.True(node.loadObject(host))
        ' show is expected to run the prediction itself, since runisOK and the output file are
        ' checked without a run call.
        Assert.True(node.show())
        Assert.True(host.runisOK)
        Return VMSDLLNode.VdtTable.Read(host.getOutputVdtFile(0))
    End Function

    <Fact>
    Public Sub LinearModelPredictsTheResponse()
        Dim model = ModelTable(New clsStartLinearRegression, Linear(), "説明変数1", "x1", "説明変数2", "x2", "説明変数.数", "2", "目的変数", "y", "重み列", "なし", "変数選択法", "ユーザ指定", "定数項", "あり")
        Dim result = Predict("""x1"",""x2""" & vbLf & "30,1" & vbLf & "0,10" & vbLf, model)
        Assert.Equal({"x1", "x2", "y.予測"}, result.Names)
        ' Expected values follow 1 + 2·x1 − 3·x2: row (30, 1) gives 58 and row (0, 10) gives −29,
        ' compared at zero decimal places.
        Assert.Equal(1 + 60 - 3, Num(result.Rows(0)(2)), 0)
        Assert.Equal(1 - 30, Num(result.Rows(1)(2)), 0)
    End Sub

    <Fact>
    Public Sub LogisticModelPredictsTheClassAndItsProbabilities()
        Dim model = ModelTable(New clsStartLogisticRegression, Classes(), "説明変数1", "x", "説明変数.数", "1", "目的変数", "group", "重み列", "なし", "変数選択法", "ユーザ指定", "定数項", "あり")
        Dim result = Predict("""x""" & vbLf & "2" & vbLf & "29" & vbLf, model)
        Assert.Equal({"x", "group.予測", "A.確率", "B.確率", "C.確率"}, result.Names)
        ' x = 2 is predicted A and x = 29 is predicted C; column 2 is A's probability, above 0.5
        ' for the first row.
        Assert.Equal({"A", "C"}, TestHost.Column(result, "group.予測"))
        Assert.True(Num(result.Rows(0)(2)) > 0.5)
    End Sub

    <Fact>
    Public Sub FactorModelScoresNewRows()
        Dim names = {"math", "physics", "chemistry", "english", "history", "art"}
        Dim settings = {"対象列.数", "6", "方法", "minres", "因子数.選択方法", "因子数", "因子数.値", "2", "回転方法", "varimax", "得点種類", "regression", "最大反復数", "50"}.
                       Concat(Enumerable.Range(0, 6).SelectMany(Function(i) {"対象列" & (i + 1), names(i)})).ToArray()
        Dim model = ModelTable(New clsStartFactorAnalysis, Factors(), settings)
        Dim result = Predict(Factors(), model)
        Assert.Equal(names.Concat({"因子1.得点", "因子2.得点"}), result.Names)
        ' Scoring the training table itself keeps its 80 rows.
        Assert.Equal(80, result.Rows.Count)
    End Sub

    <Fact>
    Public Sub UnknownModelTypeFailsToLoadAndToRun()
        ' The model table names an ARIMA model, a type clsStartPredict does not load.
        Dim t As New TestHost("""x""" & vbLf & "1" & vbLf, """model"",""path""" & vbLf & """ARIMA model(arima)"",""none.Rdata""" & vbLf)
        Dim node As New clsStartPredict
        node.initSet(t.Host)
        Assert.False(node.loadObject(t.Host))
        ' A host that runs the step anyway gets a failed run, not an exception.
        Assert.False(node.run())
        Assert.False(t.Host.runisOK)
        ' A failed load does not count as a cancel.
        Assert.False(node.paramFormCancelIsPushed())
    End Sub
End Class
