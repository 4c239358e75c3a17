Imports System.IO
Imports IconBase2

''' <summary>
''' Wraps one workflow step around the host object passed to initSet, which must be called first
''' because every other member uses m_vmsObj. loadObject then fixes the model type and form that
''' show, run and paramFormCancelIsPushed rely on.
''' </summary>
Public Class clsStartPredict

    Protected m_vmsObj As Object
    Protected theForm As VAPForm

    Private m_modelType As String
    Private m_modelPath As String

    ''' <summary>
    ''' Runs before any model is read, so m_modelType is still Nothing and getOutput falls to its
    ''' Case Else branch. The step is first declared with the single output "result".
    ''' </summary>
    Public Sub initSet(ByVal vmsObj As Object)
        m_vmsObj = vmsObj
        Dim helpContext As String
        Dim iconName As String = getIconImageName()
        helpContext = getHelpContext()
        Dim nInput As Integer = 0
        Dim inputNames() As String = {}
        Dim inputChangeable As Boolean = False
        getInput(nInput, inputNames, inputChangeable)
        Dim nOutput As Integer = 0
        Dim outputNames() As String = {}
        Dim outputChangeable As Boolean = False
        getOutput(nOutput, outputNames, outputChangeable)
        m_vmsObj.setIOInfo(nInput, inputNames, inputChangeable, nOutput, outputNames, outputChangeable, iconName, helpContext)
    End Sub

    'ロード時に呼ばれる(コード鳥))
    Public Function loadObject(ByRef vmsObj As Object) As Boolean
        ' Must come before getVAPForm and getOutput, because both choose their branch from the
        ' m_modelType that this call sets.
        getModelInfo()
        theForm = getVAPForm()

        Dim nInput As Integer = 0
        Dim inputNames() As String = {}
        Dim inputChangeable As Boolean = False
        getInput(nInput, inputNames, inputChangeable)
        Dim nOutput As Integer = 0
        Dim outputNames() As String = {}
        Dim outputChangeable As Boolean = False
        getOutput(nOutput, outputNames, outputChangeable)

        ' Re-declares the ports with the host now that the model type is known, so the output
        ' names come from the matching model class rather than the default "result".
        m_vmsObj.doAddonChangeInput(m_vmsObj.getMyIconKey, CShort(nInput), inputNames)
        m_vmsObj.doAddonChangeOutput(m_vmsObj.getMyIconKey, CShort(nOutput), outputNames)
        ' An unrecognised model type leaves theForm as Nothing, so loading reports False, but only
        ' after the ports above have been updated.
        If theForm Is Nothing Then
            Return False
        End If
        theForm.loadObject(m_vmsObj, inputNames, outputNames)
        Return True
    End Function

    'アイコンクリックで呼ばれる
    Public Function show() As Boolean
        'メインフォームの表示処理
        Return run()
    End Function

    'アイコンクリック＆OKボタンクリック時に呼ばれる
    Public Function run() As Boolean
        ' The form predicts from the resolved model path, and its outcome is handed back to the
        ' host through runisOK as well as returned. Without a loaded model there is no form, and
        ' the run fails.
        Dim formResult As Boolean = theForm IsNot Nothing AndAlso theForm.predict(m_modelPath)
        m_vmsObj.runisOK = formResult
        Return formResult
    End Function

    '実行時にCancelボタンがクリックされていたらTrue
    Public Function paramFormCancelIsPushed() As Boolean
        Return theForm IsNot Nothing AndAlso theForm.isCancelled
    End Function

    '===================================================================================================
    'privates
    '===================================================================================================
    Protected Function getIconImageName() As String
        Return "R.ico"
    End Function

    'helpcontent(Sample:"1234")
    Protected Function getHelpContext() As String
        Return "7024"
    End Function

    'INPUT定義
    Protected Sub getInput(ByRef nInput As Integer, ByRef inputNames() As String, ByRef inputChangeable As Boolean)
        nInput = 2
        ReDim inputNames(nInput)
        inputNames(0) = "table"
        inputNames(1) = "model"
        inputChangeable = False
    End Sub

    Protected Function getVAPForm() As VAPForm

        ' These labels must match the model-type string read by getModelInfo exactly, and they
        ' must stay in step with the same labels in getOutput.
        Select Case m_modelType
            Case "Linear Models(lm)"
                Return New frmLinearRegression
            Case "Multinomial Log-linear Models(multinom)"
                Return New frmLogisticRegression
            Case "Factor analysis(fa)"
                Return New frmFactorAnalysis
            Case Else
                Return Nothing
        End Select
    End Function

    'OUTPUT定義
    Protected Sub getOutput(ByRef nOutput As Integer, ByRef outputNames() As String, ByRef outputChangeable As Boolean)
        Dim clsStart As Object

        Select Case m_modelType
            Case "Linear Models(lm)"
                clsStart = New clsStartLinearRegression
            Case "Multinomial Log-linear Models(multinom)"
                clsStart = New clsStartLogisticRegression
            Case "Factor analysis(fa)"
                clsStart = New clsStartFactorAnalysis
            Case Else
                nOutput = 1
                ReDim outputNames(nOutput)
                outputNames(0) = "result"
                outputChangeable = False
                Exit Sub
        End Select

        ' The call is late-bound through Object, so each model class only needs a getPredictOutput
        ' method with this signature.
        clsStart.getPredictOutput(nOutput, outputNames, outputChangeable)
    End Sub

    Private Function getModelInfo() As Boolean
        ' Index 1 is the "model" input declared second in getInput.
        Dim modelpath As String = m_vmsObj.getInputFilePath(1).ToString
        ' Drops the last four characters and appends ".Rdata", so "fit.csv" becomes "fit.Rdata".
        Dim modelObjfile As String = modelpath.Substring(0, modelpath.Length - 4) + ".Rdata"
        Dim values() As String = {}
        m_vmsObj.getColStrInfo(modelpath, 0, 1, values)
        ' The first string returned for position 0 of the model file is taken as the model type
        ' that drives the form and output selection.
        m_modelType = values(0)

        If File.Exists(modelObjfile) Then
            m_modelPath = modelObjfile
        Else
            ' If no .Rdata file sits beside the model file, the model path is read from position 1
            ' of that file instead.
            m_vmsObj.getColStrInfo(modelpath, 1, 1, values)
            m_modelPath = values(0)
        End If

        Return True
    End Function
End Class
