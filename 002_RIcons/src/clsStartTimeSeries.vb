''' <summary>
''' Declares the time-series step: its form, the shared R icon, a help context id, one fixed input
''' table and three outputs including an ARIMA summary and a model. getPredictOutput describes a
''' single result output for prediction.
''' </summary>
Public Class clsStartTimeSeries
    Inherits IconBase2.VAPStart
    Protected Overrides Function getVAPForm() As IconBase2.VAPForm
        Return New frmTimeSeries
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
        Return "4003"
    End Function

    Protected Overrides Sub getInput(ByRef nInput As Integer, ByRef inputNames() As String, ByRef inputChangeable As Boolean)
        nInput = 1
        ReDim inputNames(nInput)
        inputNames(0) = "table"
        inputChangeable = False
    End Sub

    Protected Overrides Sub getOutput(ByRef nOutput As Integer, ByRef outputNames() As String, ByRef outputChangeable As Boolean)
        nOutput = 3
        ' As with the input, the array gets nOutput+1 slots and the extra last slot stays Nothing.
        ReDim outputNames(nOutput)
        outputNames(0) = "result"
        outputNames(1) = "ARIMA.summary"
        outputNames(2) = "model"
        ' Unlike the input list and the logistic-regression outputs, this output list is marked
        ' changeable.
        outputChangeable = True
    End Sub
    Public Sub getPredictOutput(ByRef nOutput As Integer, ByRef outputNames() As String, ByRef outputChangeable As Boolean)
        nOutput = 1
        ReDim outputNames(nOutput)
        outputNames(0) = "result"
        outputChangeable = False
    End Sub
End Class
