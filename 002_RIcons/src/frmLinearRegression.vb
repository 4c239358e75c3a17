Imports IconBase2.VAPCommon

Public Class frmLinearRegression
    Inherits IconBase2.VAPForm

    ''' <summary>
    ''' The base call runs first because it sets m_vmsObj and the table name arrays that everything
    ''' below uses. The predictor grid and both combo boxes are bound to input table 0 and filtered
    ''' to numeric and integer columns. A False result from either combo box stops loading with a
    ''' message, but a failed predictor grid initialisation is not checked.
    ''' </summary>
    Public Overrides Function loadObject(ByRef vmsObj As Object, ByVal inputTableNames() As String, ByVal outputTableNames() As String) As Boolean
        MyBase.loadObject(vmsObj, inputTableNames, outputTableNames)

        ' Column index 3 of this grid is the checkbox column that checkParameter, makeRScript and
        ' makeUnableToEditResponseSelectedeCol read by position.
        DataGridViewPredictor.initialize(m_vmsObj, 0 _
                                         , VAPColFilter.acfNumeric _
                                         , New String() {"ID", "列名", "属性", "選択"})

        If ComboBoxResponse.initialize(m_vmsObj, 0, VAPColFilter.acfNumeric) = False Then
            m_vmsObj.printMsgToVMS("数値列がないため、線形回帰Rを実行できません。")
            Return False
        End If

        If ComboBoxWeight.initialize(m_vmsObj, 0 _
                                      , VAPColFilter.acfNumeric _
                                      , True) = False Then
            m_vmsObj.printMsgToVMS("数値列がないため、線形回帰Rを実行できません。")
            Return False
        End If

        ' These defaults are set before readIfo so that a missing or unreadable saved setting
        ' still leaves the user-specified method with an intercept. readIfo's return value is
        ' ignored because a failure already resets the form through initParam.
        RadioButtonUser.Checked = True
        CheckBoxConstant.Checked = True

        Call readIfo()

        Return True
    End Function

    ''' <summary>
    ''' Passes at the first row whose column-3 checkbox is True. The response row is forced
    ''' unchecked elsewhere, so it can never satisfy this test. An empty grid or no checked rows
    ''' shows the message and blocks the run.
    ''' </summary>
    Public Overrides Function checkParameter() As Boolean

        For i As Integer = 0 To DataGridViewPredictor.RowCount - 1
            If DataGridViewPredictor.Item(3, i).Value = True Then
                Return True
            End If
        Next

        titledMsgBox("説明変数を1つ以上選択してください。")

        Return False
    End Function

    ''' <summary>
    ''' Restores every control to the same defaults that loadObject sets.
    ''' </summary>
    Private Sub initParam()
        For i As Integer = 0 To DataGridViewPredictor.RowCount - 1
            DataGridViewPredictor.uncheck(i)
        Next

        ComboBoxResponse.SelectedIndex = 0
        ComboBoxWeight.SelectedIndex = 0

        RadioButtonUser.Checked = True
        CheckBoxConstant.Checked = True

        Return
    End Sub

    ''' <summary>
    ''' Reads back the keys that writeIfo saves, in the same order. Any missing or unrecognised
    ''' value, or any runtime error routed to ErrorHandler, calls initParam, so a partly restored
    ''' state never survives. The method and intercept strings must match writeIfo's strings exactly.
    ''' </summary>
    Private Function readIfo() As Boolean
        Dim str As String = ""

        On Error GoTo ErrorHandler

        If Not DataGridViewPredictor.readIfo(m_vmsObj, "説明変数") Then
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

        ' str is reused for both keys, and each Select Case treats anything other than the exact
        ' saved labels as corrupt settings.
        m_vmsObj.readInfoMsg("変数選択法", str)
        Select Case str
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

        m_vmsObj.readInfoMsg("定数項", str)
        Select Case str
            Case "あり"
                CheckBoxConstant.Checked = True
            Case "なし"
                CheckBoxConstant.Checked = False
            Case Else
                initParam()
                Return False
        End Select

        Return True

' Reached only through On Error, so a runtime error during the restore also ends in default
' settings.
ErrorHandler:
        initParam()
        Return False
    End Function

    ''' <summary>
    ''' Errors from the three control writeIfo calls still propagate, because On Error Resume Next
    ''' only takes effect after them. If no radio button is checked, the function returns False
    ''' before writeInfoMsgClose is called.
    ''' </summary>
    Private Function writeIfo() As Boolean
        DataGridViewPredictor.writeIfo(m_vmsObj, "説明変数")
        ComboBoxResponse.writeIfo(m_vmsObj, "目的変数")
        ComboBoxWeight.writeIfo(m_vmsObj, "重み列")

        On Error Resume Next
        Dim str As String

        If RadioButtonUser.Checked Then
            str = "ユーザ指定"
        ElseIf RadioButtonForward.Checked Then
            str = "変数増加法"
        ElseIf RadioButtonBackward.Checked Then
            str = "変数減少法"
        ElseIf RadioButtonSW.Checked Then
            str = "ステップワイズ法"
        Else
            Return False
        End If
        m_vmsObj.writeInfoMsg("変数選択法", str)

        If CheckBoxConstant.Checked Then
            str = "あり"
        Else
            str = "なし"
        End If
        m_vmsObj.writeInfoMsg("定数項", str)

        m_vmsObj.writeInfoMsgClose(0, Split(""))

        Return True
    End Function

    ''' <summary>
    ''' Settings are saved before the script is built, so they persist even if R fails. Input table
    ''' i is exposed to R as data frame input{i+1}, and result{i+1} is written back to output table
    ''' i. For example, one input and four outputs map to input1 and result1 to result4, which are
    ''' the names the script reads and defines.
    ''' </summary>
    Public Overrides Function run() As Boolean
        Dim flg As Boolean = True

        writeIfo()
        Dim RScript As String = makeRScript()

        '''''' R プロセスの開始
        Dim rObj As New clsRInterface(m_vmsObj)


        ''' R の入力ファイルと出力ファイル
        Dim vdtFiles1(m_inputTableNames.Count - 1) As String
        Dim RFiles1(m_inputTableNames.Count - 1) As String
        For i = 0 To m_inputTableNames.Count - 1
            vdtFiles1(i) = m_vmsObj.getInputVdtFile(i).ToString
            RFiles1(i) = "input" & (i + 1).ToString
        Next

        Dim vdtFiles2(m_outputTableNames.Count - 1) As String
        Dim RFiles2(m_outputTableNames.Count - 1) As String
        For i = 0 To m_outputTableNames.Count - 1
            vdtFiles2(i) = m_vmsObj.getOutputVdtFile(i).ToString
            RFiles2(i) = "result" & (i + 1).ToString
        Next

        rObj.startRProcess()
        rObj.readVdt(RFiles1, vdtFiles1)

        ' Output tables are written only when the script succeeds. The R process is stopped on
        ' both paths.
        If rObj.execRCommandByRow(RScript) Then
            rObj.writeVdt(RFiles2, vdtFiles2)
            flg = True
        Else
            flg = False
        End If

        rObj.stopRProcess()
        Return flg
    End Function

    ''' <summary>
    ''' Assembles the script from fixed fragments and the current form state. Checked rows
    ''' contribute their ID cell, so checking IDs 2 and 5 gives predictorColID = c(2,5). A weight
    ''' column ID of 0 becomes R NULL, which makes lm fit without weights. The forward, backward and
    ''' stepwise buttons map to the stepAIC direction values forward, backward and both.
    ''' </summary>
    Private Function makeRScript() As String
        Dim RScript As String = ""

        Dim responseColID As Integer = ComboBoxResponse.selectedColID
        Dim predictorColID As New List(Of String)
        For i = 0 To DataGridViewPredictor.RowCount - 1
            If CType(DataGridViewPredictor.Item(3, i).Value(), Boolean) Then
                predictorColID.Add(DataGridViewPredictor.Item("ID", i).Value().ToString)
            End If
        Next
        Dim weightColID As Integer = ComboBoxWeight.selectedColID
        Dim weightColIDStr As String = weightColID.ToString

        If weightColIDStr = "0" Then
            weightColIDStr = "NULL"
        End If

        Dim dir As String = ""
        If RadioButtonUser.Checked Then
            dir = ""
        ElseIf RadioButtonForward.Checked Then
            dir = "forward"
        ElseIf RadioButtonBackward.Checked Then
            dir = "backward"
        ElseIf RadioButtonSW.Checked Then
            dir = "both"
        End If
        dir = IconBase2.VAPCommon.quote(dir)

        ' Backslashes become forward slashes so the path can sit inside an R string literal. The
        ' last four characters are swapped for .Rdata, so C:/w/out.vdt becomes C:/w/out.Rdata.
        Dim path As String = m_vmsObj.getOutputVdtFile(m_outputTableNames.Count - 1).ToString.Replace("\", "/")
        Dim RDataPath As String = path.Substring(0, path.Length - 4) & ".Rdata"
        ' Column IDs index colnames(input1) directly, so they are used as R's 1-based column
        ' positions.
        RScript &= <RScript>
library(MASS)

responseColID = <%= responseColID %>
predictorColID = c(<%= Join(predictorColID.ToArray, ",") %>)
weightColID = <%= weightColIDStr %>
dir = <%= dir %>

col.names = colnames(input1)
responseColName = col.names[responseColID]
predictorColName = col.names[predictorColID]
if(is.null(weightColID)){
    weight = NULL
}else{
    weight = input1[,weightColID]
}
</RScript>.Value

        ' The suffix sets the intercept: response y with predictors a and b gives y~a+b+1 with the
        ' constant, and y~a+b-1 without it.
        If CheckBoxConstant.Checked Then
            RScript &= <RScript>
fml = paste(responseColName, paste(predictorColName, collapse = "+"), sep = "~")
fml = paste(fml,"+1",sep="")
fml = as.formula(fml)
</RScript>.Value
        Else
            RScript &= <RScript>
fml = paste(responseColName, paste(predictorColName, collapse = "+"), sep = "~")
fml = paste(fml,"-1",sep="")
fml = as.formula(fml)
</RScript>.Value
        End If

        ' The user-specified method is a single lm fit. Residuals are computed as observed minus
        ' fitted, and the prediction column is renamed to the response name plus .予測. result3 is
        ' one row, with the multiple correlation taken as the square root of R².
        If RadioButtonUser.Checked Then
            RScript &= <RScript>
model = lm(formula=fml, data=input1, weight=weight)
model.summary = summary(model)

fit = predict(model,input1)
res = input1[,responseColName]-fit
result1 = data.frame(input1,予測=fit,残差=res)
names(result1)[ncol(input1)+1] = paste(responseColName,"予測",sep=".")

result2 = as.data.frame(model.summary$coefficients)
result2 = cbind("変数名"=names(model$coefficients),result2)

result3 = data.frame(
    "F統計量.値"=model.summary$fstatistic["value"],
    "F統計量.第一自由度"=model.summary$fstatistic["numdf"],
    "F統計量.第二自由度"=model.summary$fstatistic["dendf"],
    "決定係数"=model.summary$r.squared,
    "重相関係数"=sqrt(model.summary$r.squared),
    "調整済決定係数"=model.summary$adj.r.squared
)
</RScript>.Value
        Else
            ' The checked predictors form only the starting model. The search can add any other
            ' column of input1 down to an intercept-only model. keep=summary stores every visited
            ' model, so result2 stacks each step's coefficients tagged with its model ID. result3
            ' gets one row per anova step, carrying that step's formula and fit statistics.
            RScript &= <RScript>
upperFml = paste("~",paste(col.names[-responseColID],collapse="+"),sep="")
lowerFml = "~1"
initModel = lm(formula=fml,data=input1,weight=weight)
model = stepAIC(initModel,scope=list(upper=upperFml,lower=lowerFml),keep=summary,direction=dir)
model.summary = summary(model)

fit = predict(model,input1)
res = input1[,responseColName]-fit
result1 = data.frame(input1,予測=fit,残差=res)
names(result1)[ncol(input1)+1] = paste(responseColName,"予測",sep=".")

coeff = model$keep["coefficients",]
mat = do.call("rbind",coeff)
nCoeff = sapply(coeff,"nrow")
id = rep(1:length(nCoeff),nCoeff)
result2 = data.frame(id,rownames(mat),mat,row.names=NULL)
names(result2) = c("モデルID","変数名","回帰係数","標準誤差","t値","p値")

call2string = function(x){
    fml = x$formula
    fml = as.character(fml)
    fml = paste(fml[2],"~",fml[3])
    fml = gsub("`","",fml)
}

tmp = model$anova
fml = sapply(model$keep["call",],call2string)
fml = gsub("\n\t","",fml)
f = do.call("rbind",model$keep["fstatistic",])
R2 = do.call("rbind",model$keep["r.squared",])
R = sqrt(R2)
R2.adj = do.call("rbind",model$keep["adj.r.squared",])
result3 = cbind(1:nrow(tmp),fml,tmp,f,R,R2,R2.adj)
names(result3) = c(
    "モデルID","モデル式","変数選択","自由度",
    "逸脱度","残差自由度","残差逸脱度","AIC",
    "F統計量.値","F統計量.第一自由度","F統計量.第二自由度",
    "重相関係数","決定係数","調整済決定係数"
)
</RScript>.Value
        End If

        ' Saves the final model together with the response and predictor names next to the last
        ' output table. result4 records the model type and file path.
        RScript &= <RScript>
save(model,responseColName,predictorColName,file="<%= RDataPath %>")
result4 = data.frame(model="Linear Models(lm)",path="<%= RDataPath %>")
</RScript>.Value

        Return RScript
    End Function

    Private Sub ComboBoxResponse_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxResponse.SelectedIndexChanged
        Call makeUnableToEditResponseSelectedeCol()

        Return
    End Sub

    ''' <summary>
    ''' Applies the response-row lock once the form is shown, using the response restored by
    ''' readIfo.
    ''' </summary>
    Private Sub frmLinearRegression_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Call makeUnableToEditResponseSelectedeCol()

        Return
    End Sub

    ''' <summary>
    ''' Matches the 列名 cell against the selected response text, greys out that row, clears its
    ''' checkbox and locks it, and re-enables all other rows. A selected item is required, because
    ''' SelectedItem.ToString is called unconditionally.
    ''' </summary>
    Private Sub makeUnableToEditResponseSelectedeCol()
        Dim responseColName As String = ComboBoxResponse.SelectedItem.ToString

        DataGridViewPredictor.Columns(3).ReadOnly = False
        DataGridViewPredictor.RowsDefaultCellStyle.BackColor = Color.White
        For i = 0 To DataGridViewPredictor.RowCount - 1
            If DataGridViewPredictor.Item("列名", i).Value = responseColName Then
                DataGridViewPredictor.Rows.Item(i).DefaultCellStyle.BackColor = Color.LightGray
                DataGridViewPredictor.Item(3, i).Value = False
                DataGridViewPredictor.Item(3, i).ReadOnly = True
            Else
                DataGridViewPredictor.Rows.Item(i).DefaultCellStyle.BackColor = Color.White
                DataGridViewPredictor.Item(3, i).ReadOnly = False
            End If
        Next

        Return
    End Sub

    ''' <summary>
    ''' Under the stepwise methods the checkboxes choose only the initial model, so the header text
    ''' changes to say so.
    ''' </summary>
    Private Sub RadioButtonUser_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonUser.CheckedChanged
        If RadioButtonUser.Checked Then
            DataGridViewPredictor.Columns(3).HeaderText = "選択"
        Else
            DataGridViewPredictor.Columns(3).HeaderText = "初期選択"
        End If
    End Sub

    ''' <summary>
    ''' Hands the model path and this form's table names to clsPredictLinearRegression and returns
    ''' its result.
    ''' </summary>
    Public Overrides Function predict(ByVal modelPath As String) As Boolean
        Dim obj As New clsPredictLinearRegression()
        Return obj.predict(m_vmsObj _
                               , m_inputTableNames _
                               , m_outputTableNames _
                               , modelPath)
    End Function
End Class
