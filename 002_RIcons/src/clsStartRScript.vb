' Runs an R script node. initSet declares the node's ports from the saved definition, loadObject
' creates the dialog form, and show or run follows. run gives each saved input name the file of
' the input port at the same index, runs the saved script in a new R process, writes the outputs
' only when the script succeeded, stops R, and reports the outcome through the host's runisOK. run
' and paramFormCancelIsPushed use the form made by loadObject, so loadObject has to come first.
Imports IconBase2

''' <summary>
''' R スクリプト・ノードの開始クラス。ホストは initSet, loadObject の後に show（画面）または run（画面なしで
''' 保存したスクリプトを実行）を呼ぶ。
''' </summary>
Public Class clsStartRScript

    Protected m_vmsObj As Object
    Protected theForm As frmRScript

    ''' <summary>
    ''' 保存した定義があればその入出力名で，なければ入力 input，出力 result で端子を定義する。
    ''' </summary>
    Public Sub initSet(ByVal vmsObj As Object)
        m_vmsObj = vmsObj
        ' These defaults stay in place only when getIOInfoFromIfo leaves the ByRef arrays
        ' unchanged.
        Dim inputTables() As String = {"input"}
        Dim outputTables() As String = {"result"}
        Dim script As String = ""
        Dim form As New frmRScript
        form.getIOInfoFromIfo(form.getPreIfoPath(m_vmsObj), inputTables, outputTables, script)
        m_vmsObj.setIOInfo(inputTables.Length, inputTables, False, outputTables.Length, outputTables, False, "R.ico", "")
    End Sub

    Public Function loadObject(ByRef vmsObj As Object) As Boolean
        theForm = New frmRScript
        Return theForm.loadObject(m_vmsObj)
    End Function

    Public Function show() As Boolean
        theForm.ShowDialog()
        Return True
    End Function

    ''' <summary>
    ''' 保存したスクリプトを入力テーブルに対して実行し，出力テーブルを書き出す。
    ''' </summary>
    Public Function run() As Boolean
        Dim inputTables() As String = {}
        Dim outputTables() As String = {}
        Dim script As String = ""
        Dim rtn As Boolean = False
        If theForm.getIOInfoFromIfo(theForm.getPreIfoPath(m_vmsObj), inputTables, outputTables, script) Then
            ' Index i of inputFiles pairs with index i of inputTables, so readVdt loads each
            ' port's file under the name saved for that position.
            Dim inputFiles(inputTables.Length - 1) As String
            For i As Integer = 0 To inputTables.Length - 1
                inputFiles(i) = m_vmsObj.getInputVdtFile(i).ToString()
            Next
            Dim R As New clsRInterface(m_vmsObj)
            R.startRProcess()
            R.readVdt(inputTables, inputFiles)
            rtn = R.execRCommandByRow(script)
            ' getOutputFilePath returns one path per output name in the same order, so each data
            ' frame goes to its own port's file.
            If rtn Then R.writeVdt(outputTables, VAPCommon.getOutputFilePath(m_vmsObj, outputTables))
            ' R is stopped whether or not the script succeeded.
            R.stopRProcess()
        Else
            m_vmsObj.printMsgToVMS("Rスクリプトが保存されていません。")
        End If
        ' This stays False when no definition is saved or when R reports an error.
        m_vmsObj.runisOK = rtn
        Return rtn
    End Function

    Public Function paramFormCancelIsPushed() As Boolean
        Return theForm.DialogResult = DialogResult.Cancel
    End Function

End Class
