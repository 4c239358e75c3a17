Public Class clsStartFactorAnalysis
    Inherits IconBase2.VAPStart

    Protected Overrides Function getVAPForm() As IconBase2.VAPForm
        Return New frmFactorAnalysis
    End Function
    Protected Overrides Function getIconImageName() As String
        Return "R.ico"
    End Function
    Protected Overrides Function getHelpContext() As String
        Return "7021"
    End Function
    ''' <summary>
    ''' ReDim inputNames(1) makes two slots, so index 1 stays Nothing. This is the kind of trailing
    ''' slot predict trims.
    ''' </summary>
    Protected Overrides Sub getInput(ByRef nInput As Integer, ByRef inputNames() As String, ByRef inputChangeable As Boolean)
        nInput = 1
        ReDim inputNames(nInput)
        inputNames(0) = "table"
        inputChangeable = False
    End Sub

    Protected Overrides Sub getOutput(ByRef nOutput As Integer, ByRef outputNames() As String, ByRef outputChangeable As Boolean)
        ' The output order is fixed, with loadings and contributions before and after rotation,
        ' then eigen, score and the saved model at index 6. ReDim again leaves an eighth slot as
        ' Nothing.
        nOutput = 7
        ReDim outputNames(nOutput)
        outputNames(0) = "loading.before"
        outputNames(1) = "contribution.before"
        outputNames(2) = "loading.after"
        outputNames(3) = "contribution.after"
        outputNames(4) = "eigen"
        outputNames(5) = "score"
        outputNames(6) = "model"
        outputChangeable = False
    End Sub
    ''' <summary>
    ''' This is the output layout for scoring: one "result" table, with an empty trailing slot from
    ''' ReDim. Unlike the members above, it is not an override.
    ''' </summary>
    Sub getPredictOutput(ByRef nOutput As Integer, ByRef outputNames() As String, ByRef outputChangeable As Boolean)
        nOutput = 1
        ReDim outputNames(nOutput)
        outputNames(0) = "result"
        outputChangeable = False
    End Sub

End Class
