Imports System.Xml.Linq
Public Class clsPredictLinearRegression
    Function predict(ByVal vmsObj As Object, ByVal inputTableNames() As String, ByVal outputTableNames() As String, _
                     ByVal modelPath As String) As Boolean
        predict = True
        Dim RScript As String = Me.makeRScriptForpredict(modelPath)
        Dim rInterface As New clsRInterface(vmsObj)
        Dim inputVdtPaths() As String, inputTableNames2() As String, outputVdtPaths() As String, _
        outputTableNames2() As String
        ' ReDim with upper bound n makes n+1 slots, so name arrays built that way end in a Nothing
        ' slot. One trailing Nothing is dropped so the count matches the real ports: for example,
        ' the five slots from ReDim(4) become four.
        If inputTableNames(inputTableNames.Length - 1) Is Nothing Then _
            ReDim Preserve inputTableNames(inputTableNames.Length - 2)
        If outputTableNames(outputTableNames.Length - 1) Is Nothing Then _
            ReDim Preserve outputTableNames(outputTableNames.Length - 2)

        ' Only the number of names is used here. In R the tables are called input1, input2 and so
        ' on, and each is bound by index to its connector file.
        ReDim inputVdtPaths(inputTableNames.Count() - 1)
        ReDim inputTableNames2(inputTableNames.Count() - 1)
        For i As Integer = 0 To inputTableNames.Count() - 1
            inputVdtPaths(i) = vmsObj.getInputVdtFile(i).ToString()
            inputTableNames2(i) = "input" & (i + 1).ToString()
        Next
        ReDim outputVdtPaths(outputTableNames.Count() - 1)
        ReDim outputTableNames2(outputTableNames.Count() - 1)
        ' Output port i is written from the R object result(i+1), and the script defines only
        ' result1.
        For i As Integer = 0 To outputTableNames.Count() - 1
            outputVdtPaths(i) = vmsObj.getOutputVdtFile(i).ToString()
            outputTableNames2(i) = "result" & (i + 1).ToString()
        Next
        ' The R process is started, the inputs are loaded, and the script is run. Outputs are
        ' written only when execution reports success, and the process is stopped in both cases.
        rInterface.startRProcess()
        rInterface.readVdt(inputTableNames2, inputVdtPaths)
        If rInterface.execRCommandByRow(RScript) = True Then
            rInterface.writeVdt(outputTableNames2, outputVdtPaths)
            predict = True
        Else
            predict = False
        End If
        rInterface.stopRProcess()
    End Function
    Private Function makeRScriptForpredict(ByVal modelPath As String) As String
        Dim RScriptDoc As XElement
        ' load() restores the objects saved in the model file. The script needs that file to
        ' define model and responseColName, and needs input1 to hold the predictor columns.
        RScriptDoc = _
            <RScript>
load("<%= modelPath %>")
pred = predict(model,newdata=input1)

result1 = data.frame(input1,pred)
names(result1)[ncol(input1)+1] = paste(responseColName,"予測",sep=".")

</RScript>
        ' Value returns the element's text with XML escaping undone, so the embedded path reaches
        ' R as written.
        Return RScriptDoc.Value
    End Function
End Class
