''' <summary>
''' Scores input tables against a saved logistic-regression model through a separate R process.
''' predict builds the script and binds each input and output file to the R names input1… and
''' result1…. It then starts R, loads the inputs and runs the script, writes outputs only on
''' success, and stops R either way.
''' </summary>
Public Class clsPredictLogisticRegression

    ''' <summary>
    ''' vmsObj is typed Object, so its members are resolved late at runtime and a missing member
    ''' fails only when called.
    ''' </summary>
    Public Function predict(ByVal vmsObj As Object, ByVal inputTableNames As String(), ByVal outputTableNames As String(), ByVal modelPath As String) As Boolean
        Dim returnValue As Boolean = True


        'Rスクリプトを作る
        Dim rscript As String = makeRScriptForpredict(modelPath)

        'RInterfaceのインスタンスを生成

        Dim rInterface As New clsRInterface(vmsObj)

        ' Start classes size name arrays with ReDim names(n), which gives n+1 slots. With one
        ' input the array has length 2 and a Nothing last slot, and dropping it leaves length 1.
        ' Only one trailing Nothing is removed.
        If (inputTableNames(inputTableNames.Length - 1) Is Nothing) Then
            ReDim Preserve inputTableNames(inputTableNames.Length - 2)
        End If
        If (outputTableNames(outputTableNames.Length - 1) Is Nothing) Then
            ReDim Preserve outputTableNames(outputTableNames.Length - 2)
        End If

        Dim inputVdtfiles(inputTableNames.Count - 1) As String '入力vdtファイル名
        Dim inputNames(inputTableNames.Count - 1) As String '入力テーブル名
        For i = 0 To inputTableNames.Count - 1
            inputVdtfiles(i) = vmsObj.getInputVdtFile(i).ToString
            ' The script reads the first table by the name input1, so these names must keep this
            ' pattern.
            inputNames(i) = "input" & (i + 1).ToString
        Next

        Dim outputVdtfiles(outputTableNames.Count - 1) As String '出力vdtファイル名
        Dim outputNames(outputTableNames.Count - 1) As String '出力テーブル名
        For i = 0 To outputTableNames.Count - 1
            outputVdtfiles(i) = vmsObj.getOutputVdtFile(i).ToString
            ' The script creates only result1, which writeVdt pairs with the first output file.
            outputNames(i) = "result" & (i + 1).ToString
        Next


        'R起動
        rInterface.startRProcess()

        'データの読み込み
        rInterface.readVdt(inputNames, inputVdtfiles)

        'rスクリプトの実行
        If rInterface.execRCommandByRow(rscript) Then
            'データの書き出し
            rInterface.writeVdt(outputNames, outputVdtfiles)
            returnValue = True
        Else
            returnValue = False
        End If

        'R停止
        rInterface.stopRProcess()

        Return returnValue

    End Function

    Private Function makeRScriptForpredict(ByVal modelPath As String) As String

        Dim scriptX As XElement


        ' load restores the saved objects, which must include model and responseColName. With
        ' responseColName y and classes A, B, C, the result gets the columns y.予測, A.確率, B.確率 and
        ' C.確率 after the input columns.
        scriptX = <RScript>
library(nnet)
load("<%= modelPath %>")
pred1 = data.frame(predict(model,newdata=input1,type="class"))
names(pred1) = paste(responseColName,"予測",sep=".")
pred2 = data.frame(predict(model,newdata=input1,type="prob"))
names(pred2) = paste(names(pred2),"確率",sep=".")
result1 = data.frame(input1,pred1,pred2)
</RScript>

        Return scriptX.Value
    End Function


End Class
