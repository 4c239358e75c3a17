' Drives clsStartFactorAnalysis and clsStartTimeSeries through TestHost in two ways: filling the
' dialog inside ShowWith and pressing OK, or writing settings with Settings and calling run
' directly. Either way, each output is then read back by name with Output. The factor checks cover
' the seven written files, that the rotated loadings split the six score columns into two groups
' of three, the score and eigen tables, and the model label. The series checks cover which outputs
' each analysis choice declares, where the fitted and moving-average columns hold NA, that a fresh
' instance reopens with the saved settings, and the three messages the dialog gives before Cancel.
Imports IconBase2
Imports RIcons

''' <summary>Factor analysis and time series, through their start classes and the stand-in host.</summary>
Public Class FactorAndSeriesTests
    ''' <summary>
    ''' Order matters: the second factor test maps 対象列1 to 対象列6 onto these names by index, and the
    ''' score table is expected to start with them in this order.
    ''' </summary>
    Private Shared ReadOnly Scores As String() = {"math", "physics", "chemistry", "english", "history", "art"}

    <Fact>
    Public Sub FactorAnalysisFindsTheTwoFactorsWithEveryOutput()
        Dim t As New TestHost(Factors())
        Dim node As New clsStartFactorAnalysis
        Assert.True(t.Load(node))
        Dim form = TestHost.FormOf(node)
        ' ShowWith calls show while the given action works the open dialog: two factors, promax
        ' rotation, Bartlett scores, then OK, which must run the node since runisOK is checked
        ' right after.
        TestHost.ShowWith(form, Function() node.show(),
                          Sub()
                              TestHost.Find(Of NumericUpDownNotNull)(form, "NumericUpDownNFactor").Value = 2
                              TestHost.Find(Of ComboBox)(form, "ComboBoxRotate").Text = "promax"
                              TestHost.Find(Of ComboBox)(form, "ComboBoxScore").Text = "Bartlett"
                              TestHost.Find(Of Button)(form, "ButtonOK").PerformClick()
                          End Sub)
        Assert.True(t.Host.runisOK)
        ' Each output is a file named vdmNode1.<output>.vdt in the work folder, so the loop checks
        ' that all seven were written.
        For Each name In {"loading.before", "contribution.before", "loading.after", "contribution.after", "eigen", "score", "model"}
            Assert.True(File.Exists(Path.Combine(t.WorkDir, "vdmNode1." & name & ".vdt")), name)
        Next
        ' The first three scores load on one factor, the last three on the other.
        Dim loading = t.Output("loading.after")
        ' Column 0 of a loading row is left aside, and columns 1 and 2 hold the two factors'
        ' loadings; each row goes to the factor with the larger absolute loading, so 0.8 and -0.1
        ' give 1, and -0.2 and -0.7 give 2.
        Dim factorOf = loading.Rows.Select(Function(r) If(Math.Abs(Num(r(1))) > Math.Abs(Num(r(2))), 1, 2)).ToArray()
        ' Factor numbering is not fixed, so the first row's factor is the reference, and 3 - f
        ' turns 1 into 2 and 2 into 1 for the other group.
        Assert.Equal({factorOf(0), factorOf(0), factorOf(0)}, factorOf.Take(3))
        Assert.Equal({3 - factorOf(0), 3 - factorOf(0), 3 - factorOf(0)}, factorOf.Skip(3))
        Assert.Equal(Scores.Concat({"因子1.得点", "因子2.得点"}), t.Output("score").Names)
        ' One eigenvalue per analysed column: six.
        Assert.Equal(6, t.Output("eigen").Rows.Count)
        Assert.Equal("Factor analysis(fa)", t.Output("model").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub FactorAnalysisTakesTheFactorCountFromTheMinimumEigenvalue()
        Dim t As New TestHost(Factors())
        ' Settings takes alternating keys and values; the factor count here comes from the
        ' minimum-eigenvalue choice, not from the given value 1.
        t.Settings("対象列.数", "6", "方法", "pa", "因子数.選択方法", "最小固有値", "因子数.値", "1", "回転方法", "varimax", "得点種類", "regression", "最大反復数", "50")
        For i As Integer = 0 To 5
            t.Settings("対象列" & (i + 1), Scores(i))
        Next
        Dim node As New clsStartFactorAnalysis
        t.Load(node)
        Assert.True(node.run())
        Dim eigen = TestHost.Column(t.Output("eigen"), "固有値").Select(AddressOf Num)
        ' The factor count must equal the number of eigenvalues above 1; loading.after carries two
        ' columns besides the factor columns, hence Length - 2.
        Assert.Equal(eigen.Count(Function(v) v > 1), t.Output("loading.after").Names.Length - 2)
    End Sub

    ''' <summary>
    ''' Fixes the model at AR 1, difference 1, MA 0, with a seasonal AR 1 of period 12 and one
    ''' regressor; callers vary only whether ARIMA and moving averages run, and the interval list.
    ''' </summary>
    Private Shared Sub SeriesSettings(ByVal t As TestHost, ByVal arima As String, ByVal ma As String, ByVal interval As String)
        t.Settings("目的変数", "sales", "回帰成分1", "temperature", "回帰成分.数", "1", "ARIMA", arima, "季節成分", "あり",
                   "ARIMA.AR", "1", "ARIMA.I", "1", "ARIMA.MA", "0", "季節成分.AR", "1", "季節成分.I", "0", "季節成分.MA", "0", "季節成分.周期", "12",
                   "移動平均", ma, "移動平均区間", interval)
    End Sub

    <Fact>
    Public Sub TimeSeriesFitsSeasonalArimaWithARegressorBesideMovingAverages()
        Dim t As New TestHost(Series())
        SeriesSettings(t, "あり", "あり", "3,12")
        Dim node As New clsStartTimeSeries
        Assert.True(t.Load(node))
        Assert.True(node.run())
        Assert.Equal({"result", "summary", "model"}, t.Host.OutputNames)
        Dim result = t.Output("result")
        ' The first three columns are the input's, so the added columns follow at index 3, 4 and
        ' 5: the ARIMA fit, then one moving average per interval in the order given.
        Assert.Equal({"ARIMA.予測", "移動平均3", "移動平均12"}, result.Names.Skip(3))
        ' No fitted value before 1 + 1 + 12 * (1 + 0) rows; the moving averages start at their interval.
        Assert.Equal("NA", result.Rows(13)(3))
        Assert.NotEqual("NA", result.Rows(14)(3))
        ' A trailing three-row average starts at row 2, and its value there is the mean of sales
        ' in rows 0 to 2, compared to six decimal places.
        Assert.Equal("NA", result.Rows(1)(4))
        Assert.Equal(Enumerable.Range(0, 3).Average(Function(i) Num(result.Rows(i)(1))), Num(result.Rows(2)(4)), 6)
        ' The twelve-row average is still NA at row 10, one row before it can cover twelve rows.
        Assert.Equal("NA", result.Rows(10)(5))
        Assert.Equal({"AIC", "Durbin-Watson", "重相関係数"}, TestHost.Column(t.Output("summary"), "名前"))
        Assert.Equal("ARIMA model(arima)", t.Output("model").Rows(0)(0))

        ' The dialog opens again with the saved settings.
        Dim again As New clsStartTimeSeries
        ' A new instance loaded from the same host reads back the settings the run saved, so the
        ' dialog shows the interval text, the seasonal box and the regressor row as set.
        t.Load(again)
        Dim form = TestHost.FormOf(again)
        Assert.Equal("3,12", TestHost.Find(Of TextBox)(form, "TextBoxMAInterval").Text)
        Assert.True(TestHost.Find(Of CheckBox)(form, "CheckBoxSeasonal").Checked)
        Assert.True(TestHost.Find(Of DataGridViewColSelect)(form, "DataGridViewColSelectPredictor").checked(2))
    End Sub

    <Fact>
    Public Sub TimeSeriesMovingAverageAloneDeclaresOneOutput()
        Dim t As New TestHost(Series())
        SeriesSettings(t, "なし", "あり", "4")
        Dim node As New clsStartTimeSeries
        t.Load(node)
        Assert.True(node.run())
        ' With ARIMA off, only the result table is declared, with no summary or model, and it
        ' gains one moving-average column.
        Assert.Equal({"result"}, t.Host.OutputNames)
        Assert.Equal({"month", "sales", "temperature", "移動平均4"}, t.Output("result").Names)
    End Sub

    <Fact>
    Public Sub TimeSeriesDialogRefusesNoAnalysisAndABadInterval()
        Dim t As New TestHost(Series())
        Dim node As New clsStartTimeSeries
        t.Load(node)
        Dim form = TestHost.FormOf(node)
        Dim boxes = TestHost.ShowWith(form, Function() node.show(),
                                      Sub()
                                          ' OK with no analysis chosen gives the first box; each
                                          ' refused OK leaves the dialog open, so the later edits
                                          ' still reach it.
                                          TestHost.Find(Of Button)(form, "ButtonOK1").PerformClick()
                                          TestHost.Find(Of CheckBox)(form, "CheckBoxMA").Checked = True
                                          ' The empty entry between the commas breaks the
                                          ' positive-integer list.
                                          TestHost.Find(Of TextBox)(form, "TextBoxMAInterval").Text = "3,,5"
                                          TestHost.Find(Of Button)(form, "ButtonOK1").PerformClick()
                                          ' 49 must be longer than the Series() table for the
                                          ' third message to appear.
                                          TestHost.Find(Of TextBox)(form, "TextBoxMAInterval").Text = "49"
                                          TestHost.Find(Of Button)(form, "ButtonOK1").PerformClick()
                                          TestHost.Find(Of Button)(form, "ButtonCancel1").PerformClick()
                                      End Sub)
        ' ShowWith gives back the text of each message box raised, in order; exactly three means
        ' Cancel raised none.
        Assert.Equal(3, boxes.Count)
        Assert.Contains("実行する分析を選択してください。", boxes(0))
        Assert.Contains("移動平均区間には正の整数値のみをカンマ区切りで指定してください", boxes(1))
        Assert.Contains("入力データの行数よりも長い移動平均区間は指定できません。", boxes(2))
        Assert.True(node.paramFormCancelIsPushed())
    End Sub
End Class
