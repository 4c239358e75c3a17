Public Class clsPredictFactorAnalysys
    ''' <summary>
    ''' Binds each input table to an R variable, runs the scoring script and copies the R results
    ''' into the output tables. It returns False when the script fails, and in that case no output
    ''' is written.
    ''' </summary>
    Public Function predict(ByVal vmsObj As Object, ByVal inputTableNames() As String, ByVal outputTableNames() As String, ByVal modelPath As String) As Boolean
        Dim success As Boolean = True

        Dim rScript As String = makeRScriptForpredict(modelPath)
        Dim R As New clsRInterface(vmsObj)

        ' Drops one trailing Nothing slot left by a ReDim(n) array, which has n+1 elements, so
        ' {"a", Nothing} becomes {"a"}. Only the last element is checked.
        If inputTableNames(inputTableNames.Length - 1) Is Nothing Then ReDim Preserve inputTableNames(inputTableNames.Length - 2)
        If outputTableNames(outputTableNames.Length - 1) Is Nothing Then ReDim Preserve outputTableNames(outputTableNames.Length - 2)

        Dim readvdtFiles(inputTableNames.Count - 1) As String
        Dim rreadvdtFiles(inputTableNames.Count - 1) As String
        ' Table i is loaded into R as "input" & (i + 1), so the first table becomes input1, the
        ' name the script reads.
        For i = 0 To inputTableNames.Count - 1
            readvdtFiles(i) = vmsObj.getInputVdtFile(i).ToString()
            rreadvdtFiles(i) = "input" & (i + 1).ToString
        Next

        Dim writeVdtFiles(outputTableNames.Count - 1) As String
        Dim rwriteVdtFiles(outputTableNames.Count - 1) As String
        ' Outputs are bound to result1, result2 and so on, but the script only assigns result1.
        For i = 0 To outputTableNames.Count - 1
            writeVdtFiles(i) = vmsObj.getOutputVdtFile(i).ToString()
            rwriteVdtFiles(i) = "result" & (i + 1).ToString
        Next

        R.startRProcess()
        R.readVdt(rreadvdtFiles, readvdtFiles)
        ' Outputs are written only after the script succeeds, and the R process is stopped on
        ' either path.
        If R.execRCommandByRow(rScript) Then
            R.writeVdt(rwriteVdtFiles, writeVdtFiles)
            success = True
        Else
            success = False
        End If
        R.stopRProcess()
        Return success
    End Function

    Private Function makeRScriptForpredict(ByVal modelPath As String) As String
        Dim rScript As String = ""

        ' The model file must define model and old.data. input1 is cut down and reordered to
        ' old.data's columns before predict, and the score columns, numbered 1 to ncol(pred), are
        ' appended beside the input columns.
        rScript = <RScript>
library(psych)
load("<%= modelPath %>")
input1 = input1[,names(old.data)]
pred = predict(model,data=input1,old.data=old.data)
colnames(pred) = paste("因子",1:ncol(pred),".得点",sep="")
result1 = data.frame(input1,pred)
</RScript>.Value
        Return rScript
    End Function
End Class
