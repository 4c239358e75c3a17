''' <summary>
''' Holds the dialog's logic for setting up, running and reusing a factor analysis in R. loadObject
''' selects every column, fills the rotation and score lists, and then lets readIfo restore saved
''' settings, falling back to initParam when any value is missing or unrecognised. run first saves
''' the controls through writeIfo, then builds a psych script with makeRScript. It then starts an R
''' process, imports the input tables as input1, input2 and so on, and runs the script. The results
''' are exported to the output tables only when execution succeeds. predict hands a saved model path
''' to clsPredictFactorAnalysys.
''' </summary>
Public Class frmFactorAnalysis

#Region "Constructor"
    ''' <summary>
    ''' The defaults are set up before readIfo runs last, because readIfo looks saved text up in the
    ''' combo boxes, which must already hold their items.
    ''' </summary>
    Public Overrides Function loadObject(ByRef vmsObj As Object, ByVal inputTableNames() As String, ByVal outputTableNames() As String) As Boolean
        MyBase.loadObject(vmsObj, inputTableNames, outputTableNames)
        DataGridViewUseCol.initialize(m_vmsObj, 0, IconBase2.VAPCommon.VAPColFilter.acfNumeric)

        Dim i As Integer
        ' Every column starts out selected; readIfo may then replace this with the saved
        ' selection.
        For i = 0 To DataGridViewUseCol.RowCount - 1
            DataGridViewUseCol.check(i)
        Next

        ' NumericUpDown rejects a Value above Maximum by throwing, so the ranges are widened
        ' before restored values are assigned.
        NumericUpDownMinEigen.Maximum = Decimal.MaxValue
        NumericUpDownNFactor.Maximum = Integer.MaxValue

        ' The enabled state is matched to the radio choice that is current before any saved state
        ' is read.
        If RadioButtonMinEigen.Checked Then
            NumericUpDownMinEigen.Enabled = True
            NumericUpDownNFactor.Enabled = False
        Else
            NumericUpDownMinEigen.Enabled = False
            NumericUpDownNFactor.Enabled = True
        End If

        ' The item text is passed verbatim as the rotate argument of psych's fa, and index 0
        ' (varimax) is the default.
        ComboBoxRotate.Items.Clear()
        ComboBoxRotate.Items.Add("varimax")
        ComboBoxRotate.Items.Add("quartimax")
        ComboBoxRotate.Items.Add("bentlerT")
        ComboBoxRotate.Items.Add("geominT")
        ComboBoxRotate.Items.Add("promax")
        ComboBoxRotate.Items.Add("oblimin")
        ComboBoxRotate.Items.Add("simplimax")
        ComboBoxRotate.Items.Add("bentlerQ")
        ComboBoxRotate.Items.Add("geominQ")
        ComboBoxRotate.Items.Add("cluster")
        ComboBoxRotate.Items.Add("none")

        ComboBoxRotate.SelectedIndex = 0

        ' The item text is passed verbatim as the scores argument of fa.
        ComboBoxScore.Items.Clear()
        ComboBoxScore.Items.Add("regression")
        ComboBoxScore.Items.Add("Thurstone")
        ComboBoxScore.Items.Add("tenBerge")
        ComboBoxScore.Items.Add("Bartlett")
        ComboBoxScore.SelectedIndex = 0

        NumericUpDownRep.Maximum = Integer.MaxValue

        readIfo()
        Return True
    End Function

#End Region

#Region "Control Event"
    ''' <summary>
    ''' The two radio buttons share GroupBox3, so checking either one raises this event, and a
    ''' single handler keeps both inputs in step. makeRScript decides by which radio button is
    ''' checked, not by Enabled.
    ''' </summary>
    Private Sub RadioButtonMinEigen_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonMinEigen.CheckedChanged
        If RadioButtonMinEigen.Checked Then
            NumericUpDownNFactor.Enabled = False
            NumericUpDownMinEigen.Enabled = True
        Else
            NumericUpDownNFactor.Enabled = True
            NumericUpDownMinEigen.Enabled = False
        End If
    End Sub

#End Region

#Region "Function"
    ''' <summary>
    ''' Returns True at the first checked row. With no rows, or no row checked, it shows the message
    ''' and returns False.
    ''' </summary>
    Public Overrides Function checkParameter() As Boolean
        Dim i As Integer
        For i = 0 To DataGridViewUseCol.RowCount - 1
            If DataGridViewUseCol.Item("選択", i).Value = True Then Return True
        Next
        titledMsgBox("対象列を1つ以上選択してください。")
        Return False
    End Function

    ''' <summary>
    ''' Restores the designer defaults but leaves NumericUpDownMinEigen's value untouched.
    ''' </summary>
    Private Sub initParam()
        Dim i As Integer
        For i = 0 To DataGridViewUseCol.RowCount - 1
            DataGridViewUseCol.check(i)
        Next
        RadioButtonMle.Checked = True
        RadioButtonNFactor.Checked = True
        NumericUpDownNFactor.Value = 1
        ComboBoxRotate.SelectedIndex = 0
        ComboBoxScore.SelectedIndex = 0
        NumericUpDownRep.Value = 20
    End Sub

    ''' <summary>
    ''' On any failure the controls are reset by initParam, so a partly restored state never
    ''' remains. This covers an unknown key value, a failed string-to-Decimal conversion or an
    ''' out-of-range value, all of which reach ErrorHandler through On Error.
    ''' </summary>
    Private Function readIfo() As Boolean
        Dim index As Integer

        Dim ret As String
        Dim temp As String = ""
        Dim temp2 As String = ""
        On Error GoTo ErrorHandler
        If DataGridViewUseCol.readIfo(m_vmsObj, "対象列") = False Then
            initParam()
            Return False
        End If

        ' The returned status is ignored; only the text placed in temp decides the branch, and it
        ' must be one of the strings writeIfo writes.
        ret = m_vmsObj.readInfoMsg("方法", temp)
        Select Case temp
            Case "mle"
                RadioButtonMle.Checked = True
            Case "pa"
                RadioButtonPa.Checked = True
            Case "minres"
                RadioButtonMinres.Checked = True
            Case "wls"
                RadioButtonWls.Checked = True
            Case "gls"
                RadioButtonGls.Checked = True
            Case Else
                initParam()
                Return False
        End Select

        ' Both keys are read before the branch. For example, the pair "最小固有値" and "1.5" checks the
        ' min-eigen option and sets its value to 1.5.
        ret = m_vmsObj.readInfoMsg("因子数.選択方法", temp)
        ret = m_vmsObj.readInfoMsg("因子数.値", temp2)
        Select Case temp
            Case "最小固有値"
                RadioButtonMinEigen.Checked = True
                NumericUpDownMinEigen.Value = CType(temp2, Decimal)
            Case "因子数"
                RadioButtonNFactor.Checked = True
                NumericUpDownNFactor.Value = CType(temp2, Decimal)
            Case Else
                initParam()
                Return False
        End Select

        ret = m_vmsObj.readInfoMsg("回転方法", temp)
        ' FindString is a case-insensitive prefix match returning the first hit. Because writeIfo
        ' saves the exact item text, a saved "promax" maps back to index 4.
        index = ComboBoxRotate.FindString(temp)
        If index >= 0 Then
            ComboBoxRotate.SelectedIndex = index
        Else
            initParam()
            Return False
        End If

        ret = m_vmsObj.readInfoMsg("得点種類", temp)
        index = ComboBoxScore.FindString(temp)
        If index >= 0 Then
            ComboBoxScore.SelectedIndex = index
        Else
            initParam()
            Return False
        End If

        ' A value that fails conversion, or falls below Minimum 1, raises an error and jumps to
        ' ErrorHandler.
        ret = m_vmsObj.readInfoMsg("最大反復数", temp)
        NumericUpDownRep.Value = CType(temp, Decimal)

        Return True
' Reached only through the error jump, because the success path returns just above.
ErrorHandler:
        initParam()
        Return False
    End Function

    ''' <summary>
    ''' Under On Error Resume Next a failed write is skipped and the remaining keys are still
    ''' written; the function always returns True.
    ''' </summary>
    Private Function writeIfo() As Boolean
        Dim ret As String
        Dim temp As String = ""
        Dim temp2 As String = ""
        On Error Resume Next
        DataGridViewUseCol.writeIfo(m_vmsObj, "対象列")
        If RadioButtonMle.Checked Then
            temp = "mle"
        ElseIf RadioButtonPa.Checked Then
            temp = "pa"
        ElseIf RadioButtonMinres.Checked Then
            temp = "minres"
        ElseIf RadioButtonWls.Checked Then
            temp = "wls"
        ElseIf RadioButtonGls.Checked Then
            temp = "gls"
        End If
        ret = m_vmsObj.writeInfoMsg("方法", temp)

        If RadioButtonMinEigen.Checked Then
            temp = "最小固有値"
            temp2 = NumericUpDownMinEigen.Value.ToString
        ElseIf RadioButtonNFactor.Checked Then
            temp = "因子数"
            temp2 = NumericUpDownNFactor.Value.ToString
        End If
        ' Only the selected option's number is stored, so on reload the other control keeps its
        ' loadObject default.
        ret = m_vmsObj.writeInfoMsg("因子数.選択方法", temp)
        ret = m_vmsObj.writeInfoMsg("因子数.値", temp2)

        ret = m_vmsObj.writeInfoMsg("回転方法", ComboBoxRotate.Text)
        ret = m_vmsObj.writeInfoMsg("得点種類", ComboBoxScore.Text)
        ret = m_vmsObj.writeInfoMsg("最大反復数", NumericUpDownRep.Value.ToString)

        ' Called once, after every key has been written.
        ret = m_vmsObj.writeInfoMsgClose(0, Split(""))
        Return True
    End Function

    ''' <summary>
    ''' The settings are saved before the script is built, so a run is always stored with the
    ''' parameters it used.
    ''' </summary>
    Public Overrides Function run() As Boolean
        Dim ret As Boolean = True
        Dim rInterface As clsRInterface

        writeIfo()

        Dim rscript As String = makeRScript()

        rInterface = New clsRInterface(m_vmsObj)

        Dim i As Integer
        Dim importVdtFile(m_inputTableNames.Count - 1) As String
        Dim rImportVariable(m_inputTableNames.Count - 1) As String
        ' Input table i becomes R variable input(i+1). The script only analyses input1, so only
        ' the first input table is used.
        For i = 0 To m_inputTableNames.Count - 1
            importVdtFile(i) = m_vmsObj.getInputVdtFile(i).ToString
            rImportVariable(i) = "input" & (i + 1).ToString
        Next

        Dim exportVdtFile(m_outputTableNames.Count - 1) As String
        Dim rExportVariable(m_outputTableNames.Count - 1) As String
        ' Output table i receives R variable result(i+1), and the script defines result1 through
        ' result7.
        For i = 0 To m_outputTableNames.Count - 1
            exportVdtFile(i) = m_vmsObj.getOutputVdtFile(i).ToString
            rExportVariable(i) = "result" & (i + 1).ToString
        Next

        ' Order matters: the process must be running before import, and export happens only after
        ' a successful execution.
        rInterface.startRProcess()
        rInterface.readVdt(rImportVariable, importVdtFile)

        If rInterface.execRCommandByRow(rscript) = True Then
            rInterface.writeVdt(rExportVariable, exportVdtFile)
            ret = True
        Else
            ret = False
        End If
        rInterface.stopRProcess()

        Return ret
    End Function

    Private Function makeRScript() As String
        Dim rscript As String = ""

        ' The grid's ID values go into c(...) to subset columns. For example, IDs 2, 5 and 7 give
        ' input1 = input1[,c(2,5,7)].
        Dim target As New List(Of String)
        Dim i As Integer
        For i = 0 To DataGridViewUseCol.RowCount - 1
            If DataGridViewUseCol.Item("選択", i).Value Then
                target.Add(DataGridViewUseCol.Item("ID", i).Value.ToString)
            End If
        Next

        Dim method As String = ""
        If RadioButtonMle.Checked Then
            method = "mle"
        ElseIf RadioButtonPa.Checked Then
            method = "pa"
        ElseIf RadioButtonMinres.Checked Then
            method = "minres"
        ElseIf RadioButtonWls.Checked Then
            method = "wls"
        ElseIf RadioButtonGls.Checked Then
            method = "gls"
        End If

        ' Backslashes become forward slashes so the path is not read as escapes inside an R
        ' string. The last four characters are swapped for .Rdata, so x\y.abc becomes x/y.Rdata
        ' beside the last output table.
        Dim outputPath As String = m_vmsObj.getOutputVdtFile(m_outputTableNames.Count - 1).ToString.Replace("\", "/")
        Dim rdataPath As String = outputPath.Substring(0, outputPath.Length - 4) & ".Rdata"

        ' XElement serves only as a string accumulator: the added strings become text content, and
        ' Value returns them joined.
        Dim header As New XElement("RScript")
        header.Add(vbLf & "library(psych)" & vbLf & "input1 = input1[,c(")
        header.Add(Join(target.ToArray, ","))
        header.Add(")]" & vbLf)
        rscript = header.Value

        'make nFactor
        Dim nFactor As XElement
        ' nFactor counts correlation eigenvalues above the threshold. For example, eigenvalues
        ' 2.8, 1.1 and 0.6 with threshold 1 give 2. A count of 0 stops the script with an error.
        If RadioButtonMinEigen.Checked Then
            nFactor = New XElement("RScript")
            nFactor.Add(vbLf & "eig = eigen(cor(input1))$values")
            nFactor.Add(vbLf & "nFactor = sum(eig>")
            nFactor.Add(NumericUpDownMinEigen.Value.ToString)
            nFactor.Add(")" & vbLf & "if(nFactor == 0){" & vbLf & "    stop(""最小固有値の設定値が小さすぎるため、因子数が0になりました。"")" & vbLf & "}" & vbLf)
        Else
            nFactor = New XElement("RScript")
            ' No newline follows the number; the next block starts with vbLf, which keeps the
            ' lines apart.
            nFactor.Add(vbLf & "nFactor = ")
            nFactor.Add(NumericUpDownNFactor.Value.ToString)
        End If
        rscript = rscript & nFactor.Value

        'result1,result2
        header = New XElement("RScript")
        ' This is the unrotated fit, with missing values imputed by the median. Setting class to
        ' matrix lets data.frame take the loadings. In result2 each factor's sum of squared
        ' loadings is divided by the variable count. For example, 4 variables with sums 2.0 and
        ' 1.0 give 0.5 and 0.25, cumulative 0.5 and 0.75.
        header.Add(vbLf & "res.none = fa(input1,nfactors=nFactor,rotate=""none"",scores=""")
        header.Add(ComboBoxScore.Text)
        header.Add("""" & ",missing=TRUE,impute=""median"",max.iter=")
        header.Add(NumericUpDownRep.Value.ToString)
        header.Add(",fm=""")
        header.Add(method)
        header.Add("""" & ")" & vbLf)
        header.Add("temp = res.none$loadings" & vbLf)
        header.Add("class(temp) = ""matrix""" & vbLf)
        header.Add(vbLf & "result1 = data.frame(names(res.none$uniquenesses),temp,res.none$uniquenesses)" & vbLf)
        header.Add("names(result1) = c(""属性名"",paste(""因子"",1:nFactor,sep=""""),""独自性"")" & vbLf)
        header.Add(vbLf & "temp2 = colSums((temp)^2)" & vbLf)
        header.Add("result2 = data.frame(""因子名""=paste(""因子"",1:nFactor,sep=""""),""負荷二乗和""=temp2,""寄与率""=temp2/nrow(result1),""累積寄与率""=cumsum(temp2/nrow(result1)))" & vbLf)
        rscript = rscript & header.Value

        'result3,result4
        header = New XElement("RScript")
        ' Same call as the unrotated fit but with the chosen rotation; result3 and result4 repeat
        ' the loading and contribution tables for it.
        header.Add(vbLf & "res.rotate = fa(input1,nfactors=nFactor,rotate=""")
        header.Add(ComboBoxRotate.Text)
        header.Add(""",scores=""")
        header.Add(ComboBoxScore.Text)
        header.Add("""" & ",missing=TRUE,impute=""median"",max.iter=")
        header.Add(NumericUpDownRep.Value.ToString)
        header.Add(",fm=""")
        header.Add(method)
        header.Add("""" & ")" & vbLf)
        header.Add("temp = res.rotate$loadings" & vbLf)
        header.Add("class(temp) = ""matrix""" & vbLf)
        header.Add(vbLf & "result3 = data.frame(names(res.rotate$uniquenesses),temp,res.rotate$uniquenesses)" & vbLf)
        header.Add("names(result3) = c(""属性名"",paste(""因子"",1:nFactor,sep=""""),""独自性"")" & vbLf)
        header.Add(vbLf & "temp2 = colSums((temp)^2)" & vbLf)
        header.Add("result4 = data.frame(""因子名""=paste(""因子"",1:nFactor,sep=""""),""負荷二乗和""=temp2,""寄与率""=temp2/nrow(result3),""累積寄与率""=cumsum(temp2/nrow(result3)))" & vbLf)
        rscript = rscript & header.Value

        'result5
        header = New XElement("RScript")
        ' result5 holds the eigenvalues psych reports for the correlation matrix.
        header.Add(vbLf & "result5 = data.frame(""固有値""=res.rotate$e.values)" & vbLf)
        rscript = rscript & header.Value

        'result6
        header = New XElement("RScript")
        ' The factor scores are appended as new columns to the selected input columns, so result6
        ' keeps the input rows in order.
        header.Add(vbLf & "temp = data.frame(res.rotate$scores)" & vbLf)
        header.Add("names(temp) = paste(""因子"",1:nFactor,"".得点"",sep="""")" & vbLf)
        header.Add("result6 = cbind(input1,temp)" & vbLf)
        rscript = rscript & header.Value


        ' The rotated model is saved as model, with the analysed data as old.data. result7 is a
        ' one-row table pointing to that file.
        header = New XElement("RScript")
        header.Add(vbLf & "model = res.rotate" & vbLf)
        header.Add("old.data = input1" & vbLf)
        header.Add("save(model,old.data,file=""" & rdataPath & """" & ")" & vbLf)
        header.Add("result7 = data.frame(model=""Factor analysis(fa)"",path=""" & rdataPath & """" & ")" & vbLf)
        rscript = rscript & header.Value


        Return rscript
    End Function


#End Region

    ''' <summary>
    ''' Delegates entirely and returns its result unchanged.
    ''' </summary>
    Public Overrides Function predict(ByVal modelPath As String) As Boolean
        Dim predo As New clsPredictFactorAnalysys()
        Return predo.predict(m_vmsObj, m_inputTableNames, m_outputTableNames, modelPath)
    End Function

End Class
