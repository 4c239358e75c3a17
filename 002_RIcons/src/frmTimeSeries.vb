Imports IconBase2
Imports IconBase2.VAPCommon

''' <summary>
''' Dialog class the host drives in order: loadObject fills the column pickers and resets the method
''' switches, checkParameter validates them, and run turns the current control state into one R
''' script via makeRScript and executes it through clsRInterface. The three CheckedChanged handlers
''' keep each settings group's Enabled state matching its checkbox.
''' </summary>
Public Class frmTimeSeries
    Inherits VAPForm

    Public Overrides Function loadObject(ByRef vmsObj As Object, ByVal inputTableNames() As String, ByVal outputTableNames() As String) As Boolean
        'defaultの処理を行う
        MyBase.loadObject(vmsObj, inputTableNames, outputTableNames)

        '説明変数の追加
        If (DataGridViewColSelectPredictor.initialize(vmsObj, 0, VAPColFilter.acfNumeric, Nothing) = False) Then
            Me.m_vmsObj.printMsgToVMS("入力データの列情報の取得に失敗しました。")
            Return (False)
        End If
        ' The predictor grid is passed to the target combo's initialize, so the grid must be
        ' initialized first; a False from either picker makes loadObject fail after printing its
        ' message.
        If (ComboBoxColSelectTarget.initialize(vmsObj, 0, VAPColFilter.acfNumeric, False, DataGridViewColSelectPredictor) = False) Then
            Me.m_vmsObj.printMsgToVMS("数値列がないため、時系列分析Rを実行できません。")
            Return (False)
        End If

        'NumericUpDownの最大値の決定
        NumericUpDownNotNullARIMA_AR.Maximum = Integer.MaxValue
        ' Raising Maximum to Integer.MaxValue lets the order, difference and period fields take
        ' any non-negative integer the user types.
        NumericUpDownNotNullARIMA_I.Maximum = Integer.MaxValue
        NumericUpDownNotNullARIMA_MA.Maximum = Integer.MaxValue
        NumericUpDownNotNullSeasonal_AR.Maximum = Integer.MaxValue
        NumericUpDownNotNullSeasonal_I.Maximum = Integer.MaxValue
        NumericUpDownNotNullSeasonal_MA.Maximum = Integer.MaxValue
        NumericUpDownNotNullSeasonal_period.Maximum = Integer.MaxValue
        ' CheckedChanged fires only when the value actually changes, so setting Checked to False
        ' on an already unchecked box would not disable its group; the Enabled assignments are
        ' therefore made directly.
        CheckBoxMA.Checked = False
        GroupBoxMA.Enabled = False
        CheckBoxARIMA.Checked = False
        GroupBoxARIMA.Enabled = False
        ' The seasonal fields are disabled one by one rather than through their group box, because
        ' CheckBoxSeasonal sits in that same box and must stay clickable.
        CheckBoxSeasonal.Checked = False
        NumericUpDownNotNullSeasonal_AR.Enabled = False
        NumericUpDownNotNullSeasonal_I.Enabled = False
        NumericUpDownNotNullSeasonal_MA.Enabled = False
        NumericUpDownNotNullSeasonal_period.Enabled = False
        'iniファイルの読み込み
        readIfo()
        Return (True)
    End Function

    ''' <summary>
    ''' At least one method must be chosen. Only the moving-average settings get further checks,
    ''' because the ARIMA values all come from numeric controls.
    ''' </summary>
    Public Overrides Function checkParameter() As Boolean
        If (CheckBoxARIMA.Checked = False And CheckBoxMA.Checked = False) Then
            titledMsgBox("実行する分析を選択してください。")
            Return (False)
        End If

        If (CheckBoxMA.Checked = True) Then
            If (checkMAParam() = False) Then
                Return (False)
            End If
        End If

        Return (True)
    End Function

    ''' <summary>
    ''' Accepts only a comma-separated list of positive integers, each no larger than the input row
    ''' count. For "3,12" with 100 rows both items pass; "3, 12" fails because Integer.TryParse
    ''' accepts " 12" but CStr(12) is "12", and "03" fails the same way.
    ''' </summary>
    Private Function checkMAParam() As Boolean
        Dim colNames() As String = {}
        Dim colTypes() As Short = {}
        Dim rowCount As Integer
        Dim colCount As Integer
        If (TextBoxMAInterval.Text Is Nothing OrElse TextBoxMAInterval.Text = "") Then
            titledMsgBox("移動平均区間を指定してください。")
            Return (False)
        End If
        ' Only rowCount from this call is used below, as the upper bound for every interval.
        If (CBool(m_vmsObj.getDataSheetInfo(0, rowCount, colCount, colNames, colTypes)) = False) Then
            titledMsgBox("入力テーブルの情報を取得できませんでした。")
            Return (False)
        End If

        ' A doubled or trailing comma, as in "3,,5", produces an empty item that fails TryParse.
        Dim intervals() As String = Split(TextBoxMAInterval.Text, ",")
        Dim tmp As Integer
        For i As Integer = 0 To intervals.Count - 1
            If (Integer.TryParse(intervals(i), tmp) = False) Then
                titledMsgBox("移動平均区間には正の整数値のみをカンマ区切りで指定してください")
                Return (False)
            End If
            tmp = CInt(intervals(i))
            If (tmp < 1) Then
                titledMsgBox("移動平均区間には正の整数値のみをカンマ区切りで指定してください")
                Return (False)
            End If
            ' The round trip rejects leading zeros, signs and spaces that TryParse tolerates, so
            ' the text later pasted verbatim into the R script is plain digits.
            If (CStr(tmp) <> intervals(i)) Then
                titledMsgBox("移動平均区間には正の整数値のみをカンマ区切りで指定してください")
                Return (False)
            End If
            ' An interval equal to rowCount is allowed and yields a single moving-average value,
            ' in the last row.
            If (tmp > rowCount) Then
                titledMsgBox("入力データの行数よりも長い移動平均区間は指定できません。")
                Return (False)
            End If
        Next

        Return (True)
    End Function

    ''' <summary>
    ''' ダイアログの既定値に戻す。
    ''' </summary>
    Private Sub initParam()
        ComboBoxColSelectTarget.SelectedIndex = 0
        For i As Integer = 0 To DataGridViewColSelectPredictor.RowCount - 1
            DataGridViewColSelectPredictor.uncheck(i)
        Next
        CheckBoxARIMA.Checked = False
        CheckBoxSeasonal.Checked = False
        For Each param In arimaParams()
            param.Value.Value = If(param.Key = "季節成分.周期", 12, If(param.Key.EndsWith(".AR"), 1, 0))
        Next
        CheckBoxMA.Checked = False
        TextBoxMAInterval.Text = ""
    End Sub

    ''' <summary>
    ''' 保存する ARIMA の次数の設定キーと入力欄。
    ''' </summary>
    Private Function arimaParams() As Dictionary(Of String, NumericUpDownNotNull)
        Return New Dictionary(Of String, NumericUpDownNotNull) From {
            {"ARIMA.AR", NumericUpDownNotNullARIMA_AR}, {"ARIMA.I", NumericUpDownNotNullARIMA_I}, {"ARIMA.MA", NumericUpDownNotNullARIMA_MA},
            {"季節成分.AR", NumericUpDownNotNullSeasonal_AR}, {"季節成分.I", NumericUpDownNotNullSeasonal_I}, {"季節成分.MA", NumericUpDownNotNullSeasonal_MA},
            {"季節成分.周期", NumericUpDownNotNullSeasonal_period}}
    End Function

    ''' <summary>
    ''' Restores the settings that writeIfo saved; a missing or unreadable one resets the form through
    ''' initParam.
    ''' </summary>
    Private Function readIfo() As Boolean
        Dim errMsg As String = ""
        Dim str As String = ""
        On Error GoTo ERROR_RETURN
        If Not ComboBoxColSelectTarget.readIfo(m_vmsObj, "目的変数") Then GoTo ERROR_RETURN
        If Not DataGridViewColSelectPredictor.readIfo(m_vmsObj, "回帰成分") Then GoTo ERROR_RETURN
        If Not m_vmsObj.readInfoMsg("ARIMA", str) Then GoTo ERROR_RETURN
        CheckBoxARIMA.Checked = (str = "あり")
        If Not m_vmsObj.readInfoMsg("季節成分", str) Then GoTo ERROR_RETURN
        CheckBoxSeasonal.Checked = (str = "あり")
        For Each param In arimaParams()
            If Not m_vmsObj.readInfoMsg(param.Key, str) Then GoTo ERROR_RETURN
            param.Value.Value = CDec(str)
        Next
        If Not m_vmsObj.readInfoMsg("移動平均", str) Then GoTo ERROR_RETURN
        CheckBoxMA.Checked = (str = "あり")
        If Not m_vmsObj.readInfoMsg("移動平均区間", str) Then GoTo ERROR_RETURN
        TextBoxMAInterval.Text = str
        Return (True)
ERROR_RETURN:
        initParam()
        Return (False)
    End Function

    ''' <summary>
    ''' Saves the dialog state under the keys readIfo reads; called by run before the script is built.
    ''' </summary>
    Private Function writeIfo() As Boolean
        ComboBoxColSelectTarget.writeIfo(m_vmsObj, "目的変数")
        DataGridViewColSelectPredictor.writeIfo(m_vmsObj, "回帰成分")
        m_vmsObj.writeInfoMsg("ARIMA", If(CheckBoxARIMA.Checked, "あり", "なし"))
        m_vmsObj.writeInfoMsg("季節成分", If(CheckBoxSeasonal.Checked, "あり", "なし"))
        For Each param In arimaParams()
            m_vmsObj.writeInfoMsg(param.Key, param.Value.Value.ToString)
        Next
        m_vmsObj.writeInfoMsg("移動平均", If(CheckBoxMA.Checked, "あり", "なし"))
        m_vmsObj.writeInfoMsg("移動平均区間", TextBoxMAInterval.Text)
        m_vmsObj.writeInfoMsgClose(0, Split(""))
        Return (True)
    End Function
    ''' <summary>
    ''' makeRScript must run before the output arrays are sized, because it replaces
    ''' m_outputTableNames and re-registers the outputs with the host. Input tables become R
    ''' variables input1, input2, …, and outputs are read back from result1, result2, …, matching
    ''' the names the script assigns.
    ''' </summary>
    Public Overrides Function run() As Boolean
        Dim result As Boolean = True

        'iniファイルの書き込み
        Call writeIfo()

        'Rの処理に必要な情報を準備
        'RIconsのスクリプトを呼び出して以下を作成
        '1. Rのスクリプト
        Dim script As String = makeRScript()

        '2. Rを実行するための情報
        Dim rIF As New clsRInterface(m_vmsObj)

        '3. 入出力するテーブルのローカルファイルパスと、クラスにテーブルを書き込む変数名
        Dim inputFiles As String() = New String(m_inputTableNames.Count - 1) {}
        Dim inputVarNames As String() = New String(m_inputTableNames.Count - 1) {}
        For i As Integer = 0 To m_inputTableNames.Count - 1
            inputFiles(i) = Me.m_vmsObj.getInputVdtFile(i).ToString
            inputVarNames(i) = "input" & (i + 1).ToString
        Next
        ' Sized from the list makeRScript just set: three tables when ARIMA is on, one for moving
        ' average alone.
        Dim outputFiles As String() = New String(m_outputTableNames.Count - 1) {}
        Dim outputVarNames As String() = New String(m_outputTableNames.Count - 1) {}
        For i As Integer = 0 To m_outputTableNames.Count - 1
            outputFiles(i) = Me.m_vmsObj.getOutputVdtFile(i).ToString
            outputVarNames(i) = "result" & (i + 1).ToString
        Next

        'Rを実行
        rIF.startRProcess()
        rIF.readVdt(inputVarNames, inputFiles)
        ' Output tables are written only when the script succeeds; stopRProcess below runs on
        ' either branch.
        If (rIF.execRCommandByRow(script)) Then
            rIF.writeVdt(outputVarNames, outputFiles)
            result = True
        Else
            result = False
        End If
        rIF.stopRProcess()

        Return (result)
    End Function

    ''' <summary>
    ''' The ARIMA part defines model, arima.summary and arima.result, and the MA part defines
    ''' ma.result; the tail then combines them with input1 into the result tables. The model file
    ''' path has its backslashes turned into slashes so it can sit inside an R string literal, e.g.
    ''' work dir C:\w and icon key 5 give "C:/w/vdmNode5.model.Rdata".
    ''' </summary>
    Private Function makeRScript() As String
        Dim script As String = ""
        Dim tmpModelFile As String

        Dim workdir As String = VAPCommon.getWorkDir(m_vmsObj)
        tmpModelFile = System.IO.Path.Combine(workdir, "vdmNode" + m_vmsObj.getMyIconKey.ToString + ".model.Rdata").Replace("\", "/")

        ' Each branch registers its output list with the host before returning. The empty script
        ' of the final branch is never reached after checkParameter, which requires at least one
        ' method.
        If (CheckBoxARIMA.Checked = True And CheckBoxMA.Checked = True) Then
            '1. ARIMAと移動平均の実行
            script = script & makeRScript_ARIMA()
            script = script & makeRScript_MA()
            script = script & _
                <RScript>
result1 = data.frame(input1,arima.result,ma.result)
result2 = arima.summary
save(model,file="<%= tmpModelFile %>")
result3 = data.frame(model="ARIMA model(arima)",path="<%= tmpModelFile %>")
                </RScript>.Value

            Me.m_outputTableNames = New String() {"result", "summary", "model"}
            Call Me.m_vmsObj.setIOInfoS(1, Me.m_inputTableNames, False, 3, Me.m_outputTableNames, False)
            Call Me.m_vmsObj.doAddonChangeOutput(Me.m_vmsObj.getMyIconKey, 3, Me.m_outputTableNames)
        ElseIf (CheckBoxARIMA.Checked = True And CheckBoxMA.Checked = False) Then
            '2. ARIMAの実行
            script = script & makeRScript_ARIMA()
            script = script & _
                <RScript>
result1 = data.frame(input1,arima.result)
result2 = arima.summary
save(model,file="<%= tmpModelFile %>")
result3 = data.frame(model="ARIMA model(arima)",path="<%= tmpModelFile %>")
                </RScript>.Value

            Me.m_outputTableNames = New String() {"result", "summary", "model"}
            Call Me.m_vmsObj.setIOInfoS(1, Me.m_inputTableNames, False, 3, Me.m_outputTableNames, False)
            Call Me.m_vmsObj.doAddonChangeOutput(Me.m_vmsObj.getMyIconKey, 3, Me.m_outputTableNames)
        ElseIf (CheckBoxARIMA.Checked = False And CheckBoxMA.Checked = True) Then
            '3. 移動平均のみの実行
            script = script & makeRScript_MA()
            script = script & _
                <RScript>
result1 = data.frame(input1,ma.result)
                </RScript>.Value
            Me.m_outputTableNames = New String() {"result"}
            Call Me.m_vmsObj.setIOInfoS(1, Me.m_inputTableNames, False, 1, Me.m_outputTableNames, False)
            Call Me.m_vmsObj.doAddonChangeOutput(Me.m_vmsObj.getMyIconKey, 1, Me.m_outputTableNames)
        Else
            Return ("")
        End If
        Return (script)
    End Function

    ''' <summary>
    ''' Predictor names come from column 0 of each checked grid row and are joined into
    ''' input1[,c(...)] unchanged. The fitted series is x minus the model residuals; the summary
    ''' reports AIC, the Durbin-Watson ratio (sum of squared residual differences over sum of
    ''' squared residuals) and the correlation between x and the fitted values.
    ''' </summary>
    Private Function makeRScript_ARIMA() As String
        '回帰成分に選択された列名を集める
        Dim predictors As New List(Of String)
        For i As Integer = 0 To DataGridViewColSelectPredictor.Rows.Count - 1
            If (DataGridViewColSelectPredictor.checked(i) = True) Then
                predictors.Add(DataGridViewColSelectPredictor.Item(0, i).Value.ToString)
            End If
        Next


        Dim script As String = ""

        '目的変数の設定
        script = script & _
               <RScript>
x = ts(input1[,<%= ComboBoxColSelectTarget.selectedColID() %>])
order = c(<%= NumericUpDownNotNullARIMA_AR.Value %>, <%= NumericUpDownNotNullARIMA_I.Value %>, <%= NumericUpDownNotNullARIMA_MA.Value %>)
                </RScript>.Value

        '回帰要因の設定
        If (predictors.Count < 1) Then
            'ない場合
            script = script & _
                   <RScript>
xreg = NULL
                </RScript>.Value
        Else
            'ある場合
            script = script & _
                   <RScript>
xreg = as.matrix(input1[,c(<%= String.Join(",", predictors.ToArray()) %>)])
                </RScript>.Value
        End If

        '季節成分の設定
        If (CheckBoxSeasonal.Checked = True) Then
            ' arima takes seasonal by position as its third argument, and xreg as its fourth.
            script = script & _
                   <RScript>
seasonal = list(order=c(<%= NumericUpDownNotNullSeasonal_AR.Value %>,<%= NumericUpDownNotNullSeasonal_I.Value %>,<%= NumericUpDownNotNullSeasonal_MA.Value %>),period=<%= NumericUpDownNotNullSeasonal_period.Value %>)
                </RScript>.Value
        Else
            ' With seasonality off, order c(0,0,0) and period NA are passed.
            script = script & _
                   <RScript>
seasonal = list(order = c(0, 0, 0), period = NA)
                </RScript>.Value
        End If

        '実行
        script = script & _
               <RScript>
model = arima(x,order,seasonal,xreg)
                </RScript>.Value
        'オフセット数ncondの算出
        If (CheckBoxSeasonal.Checked = True) Then
            ' ncond is the number of leading rows with no fitted value. For order (1,1,0),
            ' seasonal (1,0,0) and period 12, ncond = 1 + 1 + 12*(1+0) = 14. The fitted values
            ' then start at row 15, and arima.result pads 14 NAs so its rows line up with input1.
            script = script & _
                   <RScript>
ncond = <%= NumericUpDownNotNullARIMA_AR.Value %> + <%= NumericUpDownNotNullARIMA_I.Value %> + <%= NumericUpDownNotNullSeasonal_period.Value %>*(<%= NumericUpDownNotNullSeasonal_AR.Value %> + <%= NumericUpDownNotNullSeasonal_I.Value %>)
                </RScript>.Value
        Else
            ' Without seasonality, only p + d rows are skipped, e.g. order (2,1,1) gives ncond =
            ' 3.
            script = script & _
                  <RScript>
ncond = <%= NumericUpDownNotNullARIMA_AR.Value %> + <%= NumericUpDownNotNullARIMA_I.Value %>
                </RScript>.Value
        End If
        '予測結果
        script = script & _
             <RScript>
res = model$residuals
fit = window(x-res,start=ncond+1) 
            </RScript>.Value

        '結果
        script = script & _
             <RScript>
dw = sum(diff(res)^2)/sum(res^2)
rcoef = cor(x,x-res);
arima.summary = data.frame(名前=c("AIC","Durbin-Watson","重相関係数"),値=c(model$aic,dw,rcoef))
arima.result = data.frame(ARIMA.予測 = c(rep(NA,ncond),fit))
            </RScript>.Value
        Return (script)
    End Function

    ''' <summary>
    ''' The interval text goes verbatim into an R string, so this relies on checkMAParam's format
    ''' check. Each interval n becomes a one-sided convolution with n weights of 1/n, so row t holds
    ''' the mean of rows t-n+1..t and the first n-1 rows are NA. Interval 3 gives the column 移動平均3.
    ''' </summary>
    Private Function makeRScript_MA() As String
        Dim script As String = ""

        script = script & _
            <RScript>
x = ts(input1[,<%= ComboBoxColSelectTarget.selectedColID()  %>])
intervals = as.integer(strsplit("<%= TextBoxMAInterval.Text %>",",")[[1]])
f = function(interval,x){
	res = filter(x,filter=rep(1/interval,interval),method="convolution",side=1)
	return(res)
}
res = lapply(intervals,f,x)
ma.result = do.call(data.frame,res)
names(ma.result) = paste("移動平均",as.character(intervals),sep="")
            </RScript>.Value
        Return (script)
    End Function

    ''' <summary>
    ''' Only Enabled follows the checkbox; values in a disabled group are kept, and makeRScript
    ''' reads the checkbox, not Enabled.
    ''' </summary>
    Private Sub CheckBoxARIMA_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxARIMA.CheckedChanged
        If CheckBoxARIMA.Checked = True Then
            GroupBoxARIMA.Enabled = True
        Else
            GroupBoxARIMA.Enabled = False
        End If
    End Sub

    Private Sub CheckBoxMA_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxMA.CheckedChanged
        If CheckBoxMA.Checked = True Then
            GroupBoxMA.Enabled = True
        Else
            GroupBoxMA.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Only the four numeric fields toggle, leaving CheckBoxSeasonal itself usable;
    ''' makeRScript_ARIMA also reads CheckBoxSeasonal.Checked directly.
    ''' </summary>
    Private Sub CheckBoxSeasonal_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxSeasonal.CheckedChanged
        If CheckBoxSeasonal.Checked = True Then
            NumericUpDownNotNullSeasonal_AR.Enabled = True
            NumericUpDownNotNullSeasonal_I.Enabled = True
            NumericUpDownNotNullSeasonal_MA.Enabled = True
            NumericUpDownNotNullSeasonal_period.Enabled = True
        Else
            NumericUpDownNotNullSeasonal_AR.Enabled = False
            NumericUpDownNotNullSeasonal_I.Enabled = False
            NumericUpDownNotNullSeasonal_MA.Enabled = False
            NumericUpDownNotNullSeasonal_period.Enabled = False
        End If
    End Sub
End Class
