Imports IconBase2

Public Class clsStartLinearRegression

    Inherits VAPStart
    '-----------------------------------
    ' 具象メソッド
    '-----------------------------------
    ' 画面の取得
    Protected Overrides Function getVAPForm() As VAPForm
        ' A new form instance is created on every call.
        Return (New frmLinearRegression)
    End Function

    Protected Overrides Function getIconImageName() As String
        Return "R.ico"
    End Function

    Protected Overrides Function getHelpContext() As String
        Return "7023"
    End Function
    ' 入力端子の設定
    Protected Overrides Sub getInput(ByRef nInput As Integer, ByRef inputNames() As String, _
                                        ByRef inputChangeable As Boolean)
        ' There is one fixed input port, named table. ReDim(nInput) makes nInput+1 slots and
        ' leaves the last one Nothing, which is the kind of trailing slot that predict trims.
        nInput = 1
        ReDim inputNames(nInput)
        inputNames(0) = "table"
        inputChangeable = False ' 端子の追加・削除は不可
    End Sub
    Protected Overrides Sub getOutput(ByRef nOutput As Integer, ByRef outputNames() As String, _
                                         ByRef outputChangeable As Boolean)
        ' There are four fixed output ports, and slot 4 stays Nothing in the same way.
        nOutput = 4
        ReDim outputNames(nOutput)
        outputNames(0) = "result"
        outputNames(1) = "coefficient"
        outputNames(2) = "value"
        outputNames(3) = "model"
        outputChangeable = False
    End Sub

    Public Sub getPredictOutput(ByRef nOutput As Integer, ByRef outputNames() As String, ByRef outputChangeable As Boolean)
        ' This variant has a single result port, matching the one result1 table that the
        ' prediction script builds.
        nOutput = 1
        ReDim outputNames(nOutput)
        outputNames(0) = "result"
        outputChangeable = False
    End Sub

End Class
