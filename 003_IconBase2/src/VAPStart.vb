Imports System

''' <summary>
''' Subclasses supply the icon, help, table and form details; the host must call initSet first, then
''' loadObject, then show or run.
''' </summary>
Public MustInherit Class VAPStart
    ''' <summary>
    ''' Host object, stored by initSet and called late-bound for setup, messages and the run result.
    ''' </summary>
    Protected m_vmsObj As Object
    Protected theForm As VAPForm
    Protected m_inputTableNames As String()
    Protected m_outputTableNames As String()

    Protected MustOverride Function getIconImageName() As String
    Protected MustOverride Function getHelpContext() As String
    Protected MustOverride Sub getInput(ByRef nInput As Integer, ByRef inputNames As String(), ByRef inputChangeable As Boolean)
    Protected MustOverride Sub getOutput(ByRef nOutput As Integer, ByRef outputNames As String(), ByRef outputChangeable As Boolean)
    Protected MustOverride Function getVAPForm() As VAPForm


    Protected Overridable Function getHelpFile(vmsObj As Object) As String
        Return ""
    End Function

    Public Overridable Sub initSet(vmsObj As Object)

        Dim iconImageName As String = getIconImageName()
        Dim helpContext As String = getHelpContext()

        Dim nInput As Integer, inputNames As String(), inputChangeable As Boolean
        nInput = 0
        ' Starts as an empty array, not Nothing, so an override that leaves it alone still hands
        ' the host an empty list.
        ReDim inputNames(-1)
        inputChangeable = False
        getInput(nInput, inputNames, inputChangeable)

        Dim nOutput As Integer, outputNames As String(), outputChangeable As Boolean
        nOutput = 0
        ReDim outputNames(-1)
        outputChangeable = False
        getOutput(nOutput, outputNames, outputChangeable)

        Dim helpFile As String = getHelpFile(vmsObj)

        m_vmsObj = vmsObj

        m_inputTableNames = inputNames
        m_outputTableNames = outputNames

        ' Without a help file the shorter setIOInfo is called; otherwise setIOInfo_v2 adds the
        ' file as a ninth argument.
        If helpFile = "" Then
            m_vmsObj.setIOInfo(nInput, inputNames, inputChangeable, nOutput, outputNames, outputChangeable, iconImageName, helpContext)
        Else
            m_vmsObj.setIOInfo_v2(nInput, inputNames, inputChangeable, nOutput, outputNames, outputChangeable, iconImageName, helpContext, helpFile)
        End If
    End Sub

    ''' <summary>
    ''' Creates the form and loads it with the table names cached by initSet; the error path uses
    ''' m_vmsObj, so initSet must run first.
    ''' </summary>
    Public Function loadObject(ByRef vmsObj As Object) As Boolean
        theForm = getVAPForm()
        Try
            Return theForm.loadObject(vmsObj, m_inputTableNames, m_outputTableNames)
        Catch ex As Exception
            m_vmsObj.printMsgToVMS(ex.StackTrace)
            Return False
        End Try
    End Function

    Public Function show() As Boolean
        Dim rtn As Boolean
        ' Blocks until the dialog closes, and needs theForm from loadObject.
        theForm.ShowDialog()

        If paramFormCancelIsPushed() = False Then
            Try
                rtn = theForm.run()
                m_vmsObj.runisOK = rtn
            Catch ex As Exception
                m_vmsObj.printMsgToVMS(ex.StackTrace)
                ' On an exception runisOK is left untouched and only the stack trace is logged.
                Return False
            End Try
        Else
            ' Cancelling counts as a successful call, but the host is told the step did not run.
            rtn = True
            m_vmsObj.runisOK = False
        End If

        Return rtn
    End Function

    Public Function run() As Boolean
        Dim rtn As Boolean
        Try
            rtn = theForm.run()
        Catch ex As Exception
            m_vmsObj.printMsgToVMS(ex.StackTrace)
            Return False
        End Try
        ' Reached only when run returned without throwing.
        m_vmsObj.runisOK = rtn

        Return rtn
    End Function

    ''' <summary>
    ''' Reads the cancel flag the form holds after its dialog closes.
    ''' </summary>
    Public Function paramFormCancelIsPushed() As Boolean
        Return theForm.isCancelled
    End Function

End Class
