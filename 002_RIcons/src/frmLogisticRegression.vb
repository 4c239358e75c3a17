Imports IconBase2.VAPCommon

Partial Public Class frmLogisticRegression

    ''' <summary>
    ''' Builds the three column selectors from input table 0, then sets the defaults, then lets
    ''' readIfo overlay the settings saved last time. Returns False only when the input has no
    ''' string column, since the response combo offers only string columns and there is nothing to
    ''' fit.
    ''' </summary>
    Public Overrides Function loadObject(ByRef vmsObj As Object, ByVal inputTableNames() As String, ByVal outputTableNames() As String) As Boolean
        MyBase.loadObject(vmsObj, inputTableNames, outputTableNames)

        '説明変数のデータグリッドビューの構成作成
        Dim dataGridColumnNames() As String = {"ID", "列名", "属性", "選択"}
        ' Column 3 ("選択") is the check column that checkParameter, makeRScript and
        ' makeUnableToEditResponseSelectedeCol read by index, so the order of the column names
        ' here fixes that index.
        DataGridViewpredictor.initialize(m_vmsObj, 0, VAPColFilter.acfAllLabel, dataGridColumnNames)

        '目的変数のコンボボックス作成
        If Not ComboBoxResponse.initialize(m_vmsObj, 0, VAPColFilter.acfString) Then
            m_vmsObj.printMsgToVMS("文字列がないため、多項ロジスティック回帰Rを実行できません。")
            Return False
        End If

        '重みのコンボボックス作成
        ComboBoxWeight.initialize(m_vmsObj, 0, VAPColFilter.acfNumeric, True)

        '初期パラメータの設定
        RadioButtonUser.Checked = True
        CheckBoxConstant.Checked = True

        '前回ダイアログを閉じた際に出力した情報ファイルがあれば読み込む
        readIfo()

        Return True
    End Function

    ''' <summary>
    ''' The intercept alone is enough to give the formula a term. Otherwise at least one predictor
    ''' must be checked, because a response with no predictors and "-1" yields a formula with no
    ''' terms at all. A cell whose value is not True, including an empty one, does not count as
    ''' selected.
    ''' </summary>
    Public Overrides Function checkParameter() As Boolean
        If CheckBoxConstant.Checked Then Return True

        '「定数項を含むモデル」チェックなしの場合、1つ以上チェック必要
        For row As Integer = 0 To DataGridViewpredictor.RowCount - 1
            If DataGridViewpredictor.Item(3, row).Value = True Then Return True
        Next

        titledMsgBox("「定数項を含むモデル」にチェックを付けるか、説明変数を1つ以上選択してください。")
        Return False
    End Function

    ''' <summary>
    ''' Restores every control to its default. readIfo calls it on any failed step, so a partly read
    ''' settings file never leaves some controls restored and others stale.
    ''' </summary>
    Private Sub initParam()
        'すべてのダイアログの操作を初期値にセット
        For row As Integer = 0 To DataGridViewpredictor.RowCount - 1
            DataGridViewpredictor.uncheck(row)
        Next
        ComboBoxResponse.SelectedIndex = 0
        ComboBoxWeight.SelectedIndex = 0
        RadioButtonUser.Checked = True
        CheckBoxConstant.Checked = True
    End Sub

    ''' <summary>
    ''' Reads the keys in the same order writeIfo writes them. Any failed control read, any
    ''' unrecognised value or any runtime error, which On Error sends to ErrorHandler, resets the
    ''' whole dialog through initParam and returns False.
    ''' </summary>
    Private Function readIfo() As Boolean
        Dim s As String = ""
        On Error GoTo ErrorHandler

        If Not DataGridViewpredictor.readIfo(m_vmsObj, "説明変数") Then
            initParam()
            Return False
        End If
        If Not ComboBoxResponse.readIfo(m_vmsObj, "目的変数") Then
            initParam()
            Return False
        End If
        If Not ComboBoxWeight.readIfo(m_vmsObj, "重み列") Then
            initParam()
            Return False
        End If

        '変数選択法
        m_vmsObj.readInfoMsg("変数選択法", s)
        ' Only the four exact labels written by writeIfo are accepted; any other text, including a
        ' missing value, is treated as a corrupt file.
        Select Case s
            Case "ユーザ指定"
                RadioButtonUser.Checked = True
            Case "変数増加法"
                RadioButtonForward.Checked = True
            Case "変数減少法"
                RadioButtonBackward.Checked = True
            Case "ステップワイズ法"
                RadioButtonSW.Checked = True
            Case Else
                initParam()
                Return False
        End Select

        '定数項の有り無し
        m_vmsObj.readInfoMsg("定数項", s)
        ' "あり"/"なし" are the only values writeIfo produces for the intercept key.
        Select Case s
            Case "あり"
                CheckBoxConstant.Checked = True
            Case "なし"
                CheckBoxConstant.Checked = False
            Case Else
                initParam()
                Return False
        End Select

        Return True
ErrorHandler:
        initParam()
        Return False
    End Function

    ''' <summary>
    ''' Saves the dialog state under the keys readIfo expects. The return values of the control
    ''' writes are ignored. If no method radio is checked, the function leaves before the method and
    ''' intercept keys and the close call are written.
    ''' </summary>
    Private Function writeIfo() As Boolean
        '説明変数の情報が不正な場合はfalseが返る
        DataGridViewpredictor.writeIfo(m_vmsObj, "説明変数")
        ComboBoxResponse.writeIfo(m_vmsObj, "目的変数")
        ComboBoxWeight.writeIfo(m_vmsObj, "重み列")

        On Error Resume Next
        Dim s As String
        If RadioButtonUser.Checked() Then
            s = "ユーザ指定"
        ElseIf RadioButtonForward.Checked Then
            s = "変数増加法"
        ElseIf RadioButtonBackward.Checked Then
            s = "変数減少法"
        ElseIf RadioButtonSW.Checked Then
            s = "ステップワイズ法"
        Else
            Return False
        End If
        m_vmsObj.writeInfoMsg("変数選択法", s)

        If CheckBoxConstant.Checked Then
            s = "あり"
        Else
            s = "なし"
        End If
        m_vmsObj.writeInfoMsg("定数項", s)

        '情報の出力を終了
        m_vmsObj.writeInfoMsgClose(0, Split(""))

        Return True
    End Function

    ''' <summary>
    ''' Settings are saved before R starts, so they persist even if the script fails. Input tables
    ''' are exposed to R as input1, input2, …, and outputs are collected from result1, result2, …,
    ''' which are the names the generated script assigns.
    ''' </summary>
    Public Overrides Function run() As Boolean
        Dim rScript As String       'RのScript
        Dim retF As Boolean = True  '関数の戻り値

        writeIfo()

        'Rのスクリプト生成
        rScript = makeRScript()

        Dim rproc As New clsRInterface(m_vmsObj)

        '入力用/出力用変数テーブル名の管理情報の用意
        Dim inputVdtFiles(m_inputTableNames.Count - 1) As String
        Dim inputVdtNames(m_inputTableNames.Count - 1) As String
        For i As Integer = 0 To m_inputTableNames.Count - 1
            inputVdtFiles(i) = m_vmsObj.getInputVdtFile(i).ToString
            ' For i = 0 the name is "input1", the data frame every part of the script reads from.
            inputVdtNames(i) = "input" & (i + 1).ToString
        Next

        Dim outputVdtFiles(m_outputTableNames.Count - 1) As String
        Dim outputVdtNames(m_outputTableNames.Count - 1) As String
        For i As Integer = 0 To m_outputTableNames.Count - 1
            outputVdtFiles(i) = m_vmsObj.getOutputVdtFile(i).ToString
            outputVdtNames(i) = "result" & (i + 1).ToString
        Next

        'Rの開始
        rproc.startRProcess()

        rproc.readVdt(inputVdtNames, inputVdtFiles)

        'RScriptの実行
        If rproc.execRCommandByRow(rScript) Then
            rproc.writeVdt(outputVdtNames, outputVdtFiles)
            retF = True
        Else
            retF = False
        End If

        'Rの終了
        rproc.stopRProcess()

        Return retF

    End Function

    ''' <summary>
    ''' 線形モデル作成のRスクリプトを返す
    ''' </summary>
    ''' <returns>RScriptを返す</returns>
    Private Function makeRScript() As String
        ' Concatenates R fragments: the column setup, the formula with or without an intercept,
        ' then either a single fit or a stepwise search, and finally the model save.
        Dim retStr As String = ""

        '目的変数列ID
        Dim objVariable As Integer = ComboBoxResponse.selectedColID
        '説明変数列ID(複数）
        Dim expVariableColID As New List(Of String)
        ' Collects the "ID" value of each checked row; these IDs become R column indexes into
        ' colnames(input1). For example, IDs 2 and 5 give predictorColID = c(2,5).
        For i As Integer = 0 To DataGridViewpredictor.RowCount - 1
            If DataGridViewpredictor.Item(3, i).Value Then
                expVariableColID.Add(DataGridViewpredictor.Item("ID", i).Value.ToString)
            End If
        Next

        '重み列ID
        Dim weightID As String = ComboBoxWeight.selectedColID.ToString()

        ' A selected ID of 0 means no weight column; the script then gets NULL, so its is.null
        ' branch passes weight = NULL to multinom.
        Select Case weightID
            Case "0"
                weightID = "NULL"
        End Select

        '変数選択法
        Dim paramStr As String = ""
        ' "forward", "backward" and "both" are stepAIC direction values. The empty string for user
        ' selection is still quoted so the script line stays valid R, although dir is used only in
        ' the stepwise branch.
        If RadioButtonUser.Checked Then
            paramStr = ""
        ElseIf RadioButtonForward.Checked Then
            paramStr = "forward"
        ElseIf RadioButtonBackward.Checked Then
            paramStr = "backward"
        ElseIf RadioButtonSW.Checked Then
            paramStr = "both"
        End If
        paramStr = quote(paramStr)

        'ファイル名
        Dim outputFileName As String
        Dim RdataFileName As String
        ' The model file is placed next to the last output table file. Backslashes become forward
        ' slashes because the path is embedded in an R string literal, where a backslash starts an
        ' escape.
        outputFileName = m_vmsObj.getOutputVdtFile(m_outputTableNames.Count - 1).ToString.Replace("\", "/")
        ' Drops the last four characters of the path and appends ".Rdata"; for example,
        ' "C:/t/res.abc" becomes "C:/t/res.Rdata".
        RdataFileName = outputFileName.Substring(0, outputFileName.Length - 4) & ".Rdata"

        retStr &= <RScript>
library(nnet)
library(MASS)
responseColID = <%= objVariable %>
predictorColID = c(<%= Join(expVariableColID.ToArray, ",") %>)
weightColID = <%= weightID %>
dir = <%= paramStr %>

col.names = colnames(input1)
responseColName = col.names[responseColID]
predictorColName = col.names[predictorColID]
if(is.null(weightColID)){
    weight = NULL
}else{
    weight = input1[,weightColID]
}
</RScript>.Value

        ' With response y and predictors a and b, this produces "y~a+b+1" with an intercept, or
        ' "y~a+b-1" without one.
        If CheckBoxConstant.Checked Then    '定数項を含む
            retStr &= <RScript>
fml = paste(responseColName, paste(predictorColName, collapse = "+"), sep = "~")
fml = paste(fml,"+1",sep="")
fml = as.formula(fml)
</RScript>.Value
        Else    '定数項を含まない
            retStr &= <RScript>
fml = paste(responseColName, paste(predictorColName, collapse = "+"), sep = "~")
fml = paste(fml,"-1",sep="")
fml = as.formula(fml)
</RScript>.Value
        End If

        ' Fits once with the chosen predictors. multiFlag separates a response with three or more
        ' levels, whose coefficients are a matrix with one row per non-reference level, from a
        ' two-level response, where coefficients are a vector and predict returns one probability
        ' column, named after the second level.
        If RadioButtonUser.Checked Then     'ユーザー指定
            retStr &= <RScript>
model = multinom(formula=fml,data=input1,weight=weight)
model.summary = summary(model,Wald.ratio=T)
multiFlag = (class(model.summary$coefficients)[1]=="matrix")

g=function(summary.multi){
    x=summary.multi$coefficients
    coeff=c(t(summary.multi$coefficients))
    se=c(t(summary.multi$standard.errors))
    wald=c(t(summary.multi$Wald.ratios))^2
    p=1-pchisq(wald,1)
    res=data.frame("目的変数"=rep(rownames(x),rep(ncol(x),nrow(x))),"変数名"=rep(colnames(x),nrow(x)),"回帰係数"=coeff,"標準誤差"=se,"Wald"=wald,"p"=p)
    return(res)
}

tmp = as.matrix(predict(model,input1,type="probs"))
if(multiFlag){
    colnames(tmp) = paste(colnames(tmp),"確率",sep=".")
}else{
    colnames(tmp) = paste(levels(input1[,responseColName])[2],"確率",sep=".")
}
result1 = data.frame(input1,tmp)

if(multiFlag){
    result2 = g(model.summary)
}else{
    result2 = data.frame("変数名"=names(model.summary$coefficients),"回帰係数"=model.summary$coefficients,"標準誤差"=model.summary$standard.errors,"Wald"=(model.summary$Wald.ratios)^2,"p"=1-pchisq((model.summary$Wald.ratios)^2,1))
}

result3 = data.frame(AIC=model$AIC)

</RScript>.Value
        Else
            ' Starts stepAIC from the user's formula, bounded above by all columns except the
            ' response and below by the intercept alone. keep=f records coefficients per step, so
            ' result2 stacks one table per step tagged with a model ID, and result3 lists the
            ' steps with a chi-square p-value from each deviance change.
            retStr &= <RScript>
f = function(x,aic){
    s=summary(x,Wald.ratios=T)
    return(list(coefficients=s$coefficients,standard.errors=s$standard.errors,Wald.ratios=s$Wald.ratios))
}
upperFml = paste("~",paste(col.names[-responseColID],collapse="+"),sep="")
lowerFml = "~1"
initModel = multinom(formula=fml,data=input1,weight=weight)
model = stepAIC(initModel,scope=list(upper=upperFml,lower=lowerFml),keep=f,direction=dir)
model.summary = summary(model,Wald.ratio=T)
multiFlag = (class(model.summary$coefficients)[1]=="matrix")

tmp = as.matrix(predict(model,input1,type="probs"))
if(multiFlag){
    colnames(tmp) = paste(colnames(tmp),"確率",sep=".")
}else{
    colnames(tmp) = paste(levels(input1[,responseColName])[2],"確率",sep=".")
}
result1 = data.frame(input1,tmp)

g=function(summary.multi){
    x=summary.multi$coefficients
    coeff=c(t(summary.multi$coefficients))
    se=c(t(summary.multi$standard.errors))
    wald=c(t(summary.multi$Wald.ratios))^2
    p=1-pchisq(wald,1)
    res=data.frame("目的変数"=rep(rownames(x),rep(ncol(x),nrow(x))),"変数名"=rep(colnames(x),nrow(x)),"回帰係数"=coeff,"標準誤差"=se,"Wald"=wald,"p"=p)
    return(res)
}
if(multiFlag){
    result2=apply(model$keep,2,g)
    id=rep(1:length(result2),sapply(result2,nrow))
    result2=do.call(rbind,result2)
    result2=data.frame("モデルID"=id,result2)
}else{
    coeff = do.call(c,model$keep["coefficients",])
    se = do.call(c,model$keep["standard.errors",])
    wald = (coeff/se)^2
    p = 1-pchisq(wald,1)
    id = rep(1:ncol(model$keep),sapply(model$keep["coefficients",],length))
    coeffName = names(coeff)
    result2 = data.frame("モデルID"=id,"変数名"=coeffName,"回帰係数"=coeff,"標準誤差"=se,"Wald"=wald,"p値"=p)
}

result3 = cbind("モデルID"=1:nrow(model$anova),model$anova)
p = 1-pchisq(result3[,"Deviance"],result3[,"Df"])
result3 = cbind(result3,p)
names(result3) = c("モデルID","ステップ","自由度の差","残差尤離度の差","残差自由度","残差尤離度","AIC","p")

</RScript>.Value

        End If

        ' Runs in both branches, saving the model with the column names it needs. result4 reports
        ' the model type and the saved path as an output table.
        retStr &= <RScript>
save(model,responseColName,predictorColName,file="<%= RdataFileName %>")
result4 = data.frame(model="Multinomial Log-linear Models(multinom)",path="<%= RdataFileName %>")
</RScript>.Value

        Return retStr
    End Function

    ''' <summary>
    ''' Keeps the current response column from also being chosen as a predictor.
    ''' </summary>
    Private Sub ComboBoxResponse_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxResponse.SelectedIndexChanged
        makeUnableToEditResponseSelectedeCol()
    End Sub

    ''' <summary>
    ''' Reapplies the lock once the form is shown, after loadObject and readIfo may have restored
    ''' checks on the response row.
    ''' </summary>
    Private Sub frmLogisticRegression_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        'コンボボックス選択済み列を操作不能にする（表示は白いが色をグレーにして選択を外す)
        makeUnableToEditResponseSelectedeCol()
    End Sub

    ''' <summary>
    ''' Clears all locks first, then greys, unchecks and locks the row whose 列名 equals the response
    ''' name. Matching is by column name, so every row with that name is locked.
    ''' </summary>
    Private Sub makeUnableToEditResponseSelectedeCol()
        'コンボボックス選択済み列を操作不能にする（表示は白いが色をグレーにして選択を外す)
        Dim selectedResponseStr As String = ComboBoxResponse.SelectedItem.ToString()
        DataGridViewpredictor.Columns(3).ReadOnly = False
        DataGridViewpredictor.RowsDefaultCellStyle.BackColor = Color.White

        For i As Integer = 0 To DataGridViewpredictor.RowCount - 1
            If DataGridViewpredictor.Item("列名", i).Value = selectedResponseStr Then
                DataGridViewpredictor.Rows(i).DefaultCellStyle.BackColor = Color.LightGray
                DataGridViewpredictor.Item(3, i).Value = False
                DataGridViewpredictor.Item(3, i).ReadOnly = True
            Else
                DataGridViewpredictor.Rows(i).DefaultCellStyle.BackColor = Color.White
                DataGridViewpredictor.Item(3, i).ReadOnly = False
            End If
        Next

    End Sub

    ''' <summary>
    ''' Under a stepwise method the checked predictors only form the starting model, so the header
    ''' changes to "初期選択".
    ''' </summary>
    Private Sub RadioButtonUser_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonUser.CheckedChanged
        If RadioButtonUser.Checked Then
            DataGridViewpredictor.Columns(3).HeaderText = "選択"
        Else
            DataGridViewpredictor.Columns(3).HeaderText = "初期選択"
        End If
    End Sub

    ''' <summary>
    ''' Prediction from a saved model is handed entirely to clsPredictLogisticRegression, together
    ''' with this dialog's table names.
    ''' </summary>
    Public Overrides Function predict(ByVal modelPath As String) As Boolean
        Dim predic As New clsPredictLogisticRegression
        Return predic.predict(m_vmsObj, m_inputTableNames, m_outputTableNames, modelPath)
    End Function

End Class
