''' <summary>
''' Declares the logistic-regression step: its form, the shared R icon, a help context id, one fixed
''' input table and four fixed outputs. getPredictOutput describes the prediction step's single
''' result output.
''' </summary>
Public Class clsStartLogisticRegression
    Inherits IconBase2.VAPStart
    Protected Overrides Function getVAPForm() As IconBase2.VAPForm
        Return New frmLogisticRegression
    End Function

    ''' <summary>
    ''' VAPに表示されるアイコンファイル名を返す
    ''' </summary>
    Protected Overrides Function getIconImageName() As String
        Return "R.ico"
    End Function

    ''' <summary>
    ''' ヘルプファイルのコンテキストid
    ''' </summary>
    Protected Overrides Function getHelpContext() As String
        Return "7019"
    End Function

    Protected Overrides Sub getInput(ByRef nInput As Integer, ByRef inputNames() As String, ByRef inputChangeable As Boolean)
        nInput = 1
        ' ReDim takes an upper bound, so this makes nInput+1 slots and leaves the last one
        ' Nothing, which the prediction code trims.
        ReDim inputNames(nInput)
        inputNames(0) = "table"
        inputChangeable = False
    End Sub

    Protected Overrides Sub getOutput(ByRef nOutput As Integer, ByRef outputNames() As String, ByRef outputChangeable As Boolean)
        nOutput = 4
        ReDim outputNames(nOutput)
        outputNames(0) = "result"
        outputNames(1) = "coefficient"
        outputNames(2) = "value"
        outputNames(3) = "model"
        ' False keeps these four outputs fixed.
        outputChangeable = False
    End Sub
    Public Sub getPredictOutput(ByRef nOutput As Integer, ByRef outputNames() As String, ByRef outputChangeable As Boolean)
        nOutput = 1
        ReDim outputNames(nOutput)
        outputNames(0) = "result"
        outputChangeable = False
    End Sub
End Class
