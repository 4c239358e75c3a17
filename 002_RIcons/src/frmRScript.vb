Imports System.IO.Pipes
Imports System.IO.Pipes.PipeStream
Imports System.Text
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Xml.Linq
Imports IconBase2

''' <summary>
''' Dialog for one analysis node's R script. loadObject must run before anything else, because it
''' sets m_vmsObj, ifoPath, prefPath, RInterface, the grid data sources and the history list that
''' every other method reads. The grids hold R data frame names, the Azuki editor holds the script,
''' and RichTextBoxMessage receives R output through RInterface.
''' </summary>
Public Class frmRScript

#Region "Class"
    ''' <summary>
    ''' Snapshot of the dialog state (script text plus trimmed, non-empty input and output names)
    ''' taken when it is constructed. Later edits do not change it. compareRScript compares two
    ''' snapshots to decide whether results stored for the node still match the script.
    ''' </summary>
    Public Class RScript
        Public script As String
        Public inputTable() As String
        Public outputTable() As String

        ''' <summary>
        ''' Reads the grids through getInputRDataFrames and getOutputRDataFrames, so the grid data
        ''' sources set in loadObject must already be bound.
        ''' </summary>
        Public Sub New(ByVal form As frmRScript)
            Me.script = form.TextBoxScript.Text
            Me.inputTable = form.getInputRDataFrames.ToArray
            Me.outputTable = form.getOutputRDataFrames.ToArray
        End Sub
    End Class
#End Region

    ''' <summary>
    ''' Created in loadObject with the message box as its output target. All parse, run, restart,
    ''' read, write and message calls go through it.
    ''' </summary>
    Private RInterface As clsRInterfaceForScript
    ''' <summary>
    ''' Win32 SendMessage declaration. It is used once in loadObject against the editor's window
    ''' handle, with a one-element Integer array as the last argument.
    ''' </summary>
    Public Declare Function SendMessage Lib "User32.dll" Alias "SendMessage" ( _
                       ByVal hWnd As IntPtr, _
                       ByVal msg As Integer, _
                       ByVal wParam As Integer, _
                       ByVal lParam As Integer() _
                       ) As IntPtr
    Private maxPrint As Integer = 1000
    ''' <summary>
    ''' Host object bound late as Object, so every member call on it is resolved at run time.
    ''' </summary>
    Private m_vmsObj As Object
    ''' <summary>
    ''' Path of the node's ".R.ifo" file, computed by getIfoPath. writeIfo writes to it, and
    ''' showTable takes its directory as the place where result .vdt files are kept.
    ''' </summary>
    Private ifoPath As String
    ''' <summary>
    ''' Fixed file name under the user's SystemUserRoot, so all these dialogs for one user share one
    ''' window-size and position file.
    ''' </summary>
    Private prefPath As String
    ''' <summary>
    ''' Holds at most nHistory one-line commands, oldest first.
    ''' </summary>
    Private commandHistory As List(Of String)
    Private nHistory As Integer
    ''' <summary>
    ''' History cursor. It equals commandHistory.Count when no entry is being browsed.
    ''' </summary>
    Private pHistory As Integer
    ''' <summary>
    ''' State at load or at the last saveScript that changed something. cancel compares it with
    ''' executedScript.
    ''' </summary>
    Private previousScript As RScript = Nothing
    ''' <summary>
    ''' State whose results are believed to exist on disk. Nothing means no such results are known,
    ''' and showTable then refuses to open the viewer.
    ''' </summary>
    Private executedScript As RScript = Nothing
    Private isRstarted As Boolean = False
    ''' <summary>
    ''' Search window bound to the script editor. It is created at the end of loadObject and shown
    ''' with Ctrl+F.
    ''' </summary>
    Private searchForm As frmSearchRScript

    ''' <summary>
    ''' Returns True only when both snapshots exist and match exactly, including the order of table
    ''' names. For example, inputs {"a","b"} and {"b","a"} count as different. A Nothing snapshot
    ''' always yields False, so an unexecuted state never counts as current.
    ''' </summary>
    Private Function compareRScript(ByVal RScript1 As RScript, ByVal RScript2 As RScript) As Boolean
        If RScript1 Is Nothing Or RScript2 Is Nothing Then
            Return False
        End If

        ' Comparing the lengths first guarantees the index loops below never read past the end of
        ' RScript2's arrays.
        If RScript1.script <> RScript2.script Or _
           RScript1.inputTable.Count <> RScript2.inputTable.Count Or _
           RScript1.outputTable.Count <> RScript2.outputTable.Count Then
            Return False

        End If

        Dim i, j As Integer

        If RScript1.inputTable.Count > 0 Then
            For i = 0 To RScript1.inputTable.Count - 1
                If RScript1.inputTable(i) <> RScript2.inputTable(i) Then
                    Return False
                End If
            Next
        End If

        If RScript1.outputTable.Count > 0 Then
            For j = 0 To RScript1.outputTable.Count - 1
                If RScript1.outputTable(j) <> RScript2.outputTable(j) Then
                    Return False
                End If
            Next
        End If

        Return True
    End Function

    ''' <summary>
    ''' Order matters here. The paths and the default grids and script are set first. R is started
    ''' next, and a failed start returns False with only those defaults loaded. After that, readIfo
    ''' replaces the defaults with the saved definition and readPref restores the window. The
    ''' snapshots are taken last, so they reflect the loaded state.
    ''' </summary>
    Public Function loadObject(ByRef vmsObj As Object) As Boolean
        m_vmsObj = vmsObj
        ' getIfoPath also stores into the ifoPath field itself; this assignment stores the same
        ' value.
        ifoPath = getIfoPath(m_vmsObj)
        prefPath = System.IO.Path.Combine(vmsObj.SystemUserRoot.ToString, "RScriptPref.txt")

        'カラム作成
        Dim dt As New DataTable
        ' The defaults, one input named "input" and one output named "result", match the default
        ' script "result = input" set below.
        dt.Columns.Add("入力データ名")
        dt.Rows.Add("input")
        DataGridViewInput.DataSource = dt
        ' Sorting is turned off because names are used by position: compareRScript compares them
        ' index by index, and the host and R receive them as ordered arrays.
        DataGridViewInput.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable

        Dim dt2 As New DataTable
        dt2.Columns.Add("出力結果名")
        dt2.Rows.Add("result")
        DataGridViewOutput.DataSource = dt2
        DataGridViewOutput.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable

        'ボックス初期化　R本体とは別の内部的なものなので起動失敗直後でも変更ＯＫ
        TextBoxScript.Text = "result = input" & vbCrLf
        TextBoxScript.ContextMenuStrip = ContextMenuStrip1


        SendMessage(TextBoxScript.Handle, 203, 1, {16})
        commandHistory = New List(Of String)
        nHistory = 20
        ' The history starts empty, so the cursor starts at 0, which is the end position.
        pHistory = commandHistory.Count

        TextBoxScript.Highlighter = Sgry.Azuki.Highlighter.Highlighters.R

        'R関連設定
        RInterface = New clsRInterfaceForScript(m_vmsObj, RichTextBoxMessage)
        ' When R fails to start, readIfo, readPref, the snapshots and searchForm are all skipped.
        If RInterface.startRProcess = False Then
            m_vmsObj.printMsgToVms("Rの起動に失敗しました。R連携の設定が正しく行われているか確認してください。")
            Return False
        End If

        '一番最初状態のスクリプト
        readIfo()   '一階読み込む
        ' A missing preference file keeps the designer size. An unreadable one only prints a host
        ' message.
        readPref()  '設定ファイル読み込む

        ' Stays True when getOutputFilePath returns no paths, so a node with no outputs counts as
        ' having results.
        Dim all_existence As Boolean = True
        Dim str As String

        '実際に結果を出している場合の状態を読み込む
        For Each str In VAPCommon.getOutputFilePath(m_vmsObj, getOutputRDataFrames.ToArray)
            If System.IO.File.Exists(str) = False Then
                all_existence = False
            End If
        Next

        ' When every expected result file already exists, the loaded state is treated as executed,
        ' so showTable and OK accept those files without a new run.
        If all_existence = True Then
            executedScript = New RScript(Me)
        Else
            executedScript = Nothing
        End If

        '一番最初のスクリプト読み込み
        previousScript = New RScript(Me)

        searchForm = New frmSearchRScript(TextBoxScript)

        Return True
    End Function

    ''' <summary>
    ''' Derives the node's script file from the host info file. For example, "C:\work\node.ifo"
    ''' becomes "C:/work/node.R.ifo". Only the text before the first dot of the file name is kept,
    ''' so "a.b.ifo" becomes "a.R.ifo".
    ''' </summary>
    Public Function getIfoPath(ByRef vmsObj As Object) As String
        'パスファイル名を取得
        Dim path_names As String() = Split(vmsObj.getMyInfoFile.ToString.Replace("\", "/"), "/")
        'Ｒ.ifoに変更
        Dim path_components As String() = Split(path_names(path_names.Length - 1), ".")
        path_names(path_names.Length - 1) = path_components(0) & ".R.ifo"
        ' Side effect: this overwrites the ifoPath field as well as returning the value.
        ifoPath = Join(path_names, "/")
        Return ifoPath
    End Function

    ''' <summary>
    ''' Returns the .R.ifo path when that file exists. Otherwise it returns the most recently
    ''' written matching file in the same folder, or "" when nothing matches.
    ''' </summary>
    Public Function getPreIfoPath(ByRef vmsObj As Object) As String
        Dim ifoPath As String = getIfoPath(vmsObj)
        Dim preIfoPath As String = ""

        If System.IO.File.Exists(ifoPath) Then
            '普通にあり
            preIfoPath = ifoPath
        Else
            '直接Ｒ.ifoを探す
            'または同じフォルダ直下Ｒから始まるifoファイルの中で最新更新：これは"Ｒ"で始まっていないＩＦＯから呼ばれるときのため
            ifoPath.Replace("/", "\")
            Dim ifoInfo As New System.IO.FileInfo(ifoPath)
            Dim dirName As String = ifoInfo.DirectoryName
            Dim searchName As String
            If vmsObj.calledFromSysProc Then
                searchName = "*.ifo"
            Else
                ' Every capital R in the name becomes a wildcard, matched case-sensitively. For
                ' example, "node.R.ifo" searches "node.*.ifo".
                searchName = ifoInfo.Name.Replace("R", "*")
            End If

            Dim filepaths() As String
            filepaths = System.IO.Directory.GetFiles(dirName, searchName)

            ' No candidates gives "", which readIfo treats as "keep the defaults".
            If filepaths.Length < 1 Then
                Return ""
            End If

            ' The newest file by last write time wins. Because the test is strictly greater, the
            ' earlier file in GetFiles order wins a tie.
            Dim lastDate As Date = Date.MinValue
            Dim nowDate As Date
            For Each filepath As String In filepaths
                nowDate = System.IO.File.GetLastWriteTime(filepath)
                If nowDate > lastDate Then
                    lastDate = nowDate
                    preIfoPath = filepath
                End If
            Next
        End If
        Return preIfoPath
    End Function

    ''' <summary>
    ''' Parses the layout that writeIfo produces, read as code page 932. The first line is skipped
    ''' as a header. After that come key=value lines, and a "定義" line followed by a start marker
    ''' line and the script lines up to "$$$end". The script parameter is appended to, so callers
    ''' must pass "". Returns False only when the file does not exist.
    ''' </summary>
    Public Function getIOInfoFromIfo(ifoPath As String, ByRef inputTables() As String, ByRef outputTables() As String, ByRef script As String) As Boolean
        If System.IO.File.Exists(ifoPath) Then
            '.rifの読み込み
            Dim str As String = ""
            Dim key As String
            Dim sr As New System.IO.StreamReader(ifoPath, System.Text.Encoding.GetEncoding(932))

            'Ｒスクリプトの取得
            sr.ReadLine()
            ' At end of file ReadLine returns Nothing. In VB, Nothing equals "" in string
            ' comparison, so the last pass skips the body and the loop then ends.
            While str IsNot Nothing
                str = sr.ReadLine
                If str <> "" Then
                    ' Only the text between the first and the second "=" is used as the value.
                    ' Lines with keys not listed below are ignored.
                    Dim keyValue() As String = Split(str, "=")
                    key = keyValue(0)

                    Select Case key
                        Case "入力テーブル名"
                            If keyValue(1) = "" Then
                                ' An empty value gives a zero-length array instead of one empty
                                ' name.
                                ReDim inputTables(-1)
                            Else
                                inputTables = Split(keyValue(1), ",")
                            End If
                        Case "出力テーブル名"
                            If keyValue(1) = "" Then
                                ReDim outputTables(-1)
                            Else
                                outputTables = Split(keyValue(1), ",")
                            End If
                        Case "定義"
                            ' Skips the line after "定義=", which writeIfo fills with "$$$start".
                            sr.ReadLine()
                            str = sr.ReadLine
                            While str IsNot Nothing
                                If str = "$$$end" Then
                                    Exit While
                                End If
                                ' Each line is prefixed with CRLF; the leading CRLF is removed
                                ' below. For example, lines "a" and "b" give "\r\na\r\nb", which
                                ' becomes "a\r\nb".
                                script = script & vbCrLf & str
                                str = sr.ReadLine
                            End While

                            ' An empty block leaves script unchanged, so the Substring never runs
                            ' on a string that is too short.
                            If script.Length > 1 Then
                                script = script.Substring(2)
                            End If
                    End Select
                End If
            End While

            sr.Close()
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Replaces the grid rows and the editor text with the saved definition. On any failure it
    ''' returns False and leaves the loadObject defaults untouched.
    ''' </summary>
    Private Function readIfo() As Boolean
        'ifoファイルの探し方
        'IFOファイルが存在していれば元のＩＦＯ
        'Ｒ.Idなった後でＲ.id.***.rif***から呼び出される場合はそのファイル
        'Ｒ.id.****.rifだけからＲの起動を行った場合は　Ｒ*.idの中で最新のもの

        Dim preIfoPath As String = getPreIfoPath(m_vmsObj)
        If preIfoPath Is "" Then
            Return False
        End If

        '入力テーブル
        Dim inputTables() As String = {}
        Dim outputTables() As String = {}
        Dim script As String = ""

        If getIOInfoFromIfo(preIfoPath, inputTables, outputTables, script) = False Then
            Return False
        End If

        ' DataGridViewのデータソース取得
        Dim dt As DataTable = DirectCast(DataGridViewInput.DataSource, DataTable)
        ' データ行の追加
        dt.Rows.Clear()
        For Each str As String In inputTables
            dt.Rows.Add(str)
        Next
        DataGridViewInput.DataSource = dt

        dt = DirectCast(DataGridViewOutput.DataSource, DataTable)
        ' データ行の追加
        dt.Rows.Clear()
        For Each str As String In outputTables
            dt.Rows.Add(str)
        Next

        DataGridViewOutput.DataSource = dt

        'スクリプト
        TextBoxScript.Text = script

        Return True
    End Function

    ''' <summary>
    ''' Overwrites ifoPath in code page 932 in the layout getIOInfoFromIfo reads. The XML literal
    ''' only assembles the text. Its line breaks are LF, and every LF becomes CRLF at the end, so
    ''' the script's CRLFs are first reduced to LF to avoid doubling.
    ''' </summary>
    Private Function writeIfo() As Boolean
        Dim inputTables As String = Join(getInputRDataFrames.ToArray, ",")
        Dim outputTables As String = Join(getOutputRDataFrames.ToArray, ",")
        Dim script As String

        Dim sw As New System.IO.StreamWriter(ifoPath, False, System.Text.Encoding.GetEncoding(932))
        script = TextBoxScript.Text

        ' The header line "## R-Script" is the line the reader skips. Of the key=value lines, only
        ' the two table keys and "定義" are read back.
        Dim output As String = <ifo>## R-Script
<%= "function=prjCommonActiveX.clsStart:RIcons.clsStartRScript" & vbLf & _
      "key=0" & vbLf & _
      "icon_name=RScript" & vbLf & _
      "memo=RScript" & vbLf & _
      "関数名=R-Script" & vbLf & _
      "タイプ=R-スクリプト" & vbLf & _
      "入力テーブル名=" %><%=inputTables %><%= vbLf & _
        "出力テーブル名=" %><%=outputTables %><%= vbLf & _
        "定義=" & vbLf & _
        "$$$start" & vbLf %><%= script.Replace(vbCrLf, vbLf)%><%= vbLf & _
        "$$$end" & vbLf %>
</ifo>.Value.Replace(vbLf, vbCrLf)
        sw.Write(output)

        sw.Close()
        Return True
    End Function

    ''' <summary>
    ''' Expects lines "width=", "height=", "x=" and "y=" as written by writePref. A duplicate key, a
    ''' line without "=", a missing key or a non-numeric value throws. The Catch turns all of these
    ''' into one host message and False.
    ''' </summary>
    Private Function readPref() As Boolean
        'preferencesの読み込み
        If System.IO.File.Exists(prefPath) = False Then
            Return False
        End If

        Try
            Dim sr As New System.IO.StreamReader(prefPath, System.Text.Encoding.GetEncoding(932))
            Dim Pref As New Dictionary(Of String, String)
            Dim str As String = sr.ReadLine
            Dim keyValue() As String
            While str IsNot Nothing
                keyValue = Split(str, "=")
                Pref.Add(keyValue(0), keyValue(1))
                str = sr.ReadLine
            End While
            sr.Close()

            'サイズ
            Size = New Size(Pref("width"), Pref("height"))

            '位置
            Dim x As Integer = Pref("x")
            Dim y As Integer = Pref("y")
            Dim point As New Point(x, y)
            ' Screen.FromPoint returns the screen containing the point, or the nearest one. The
            ' position is applied only when the saved top-left corner lies inside that screen. For
            ' example, x=3000 with a single screen 1920 wide fails the test and keeps the default
            ' start position.
            Dim rect As Rectangle = Screen.FromPoint(point).Bounds
            If rect.Left <= x And x <= rect.Right And rect.Top <= y And y <= rect.Bottom Then
                'rect内にあれば変更
                StartPosition = FormStartPosition.Manual
                Location = New Point(Pref("x"), Pref("y"))
            End If
        Catch ex As Exception
            m_vmsObj.printMsgToVms("Rスクリプト設定ファイルの読み込みに失敗しました。")
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Called from FormClosing, so every close overwrites the file with the current size and
    ''' location. The XML literals only build the "key=value" strings.
    ''' </summary>
    Private Function writePref() As Boolean
        Dim sw As New System.IO.StreamWriter(prefPath, False, System.Text.Encoding.GetEncoding(932))

        'サイズ
        sw.WriteLine(<pref>width=<%= Me.Size.Width.ToString %></pref>.Value)
        sw.WriteLine(<pref>height=<%= Me.Size.Height.ToString %></pref>.Value)

        '位置
        sw.WriteLine(<pref>x=<%= Me.Location.X.ToString %></pref>.Value)
        sw.WriteLine(<pref>y=<%= Me.Location.Y.ToString %></pref>.Value)

        sw.Close()
        Return True
    End Function

    ''' <summary>
    ''' Stops at RowCount - 2 to skip the grid's trailing new-row line. Names are trimmed and blank
    ''' rows are dropped. For example, rows "df1", " ", " df2 " give {"df1","df2"}, so list indices
    ''' need not match grid rows.
    ''' </summary>
    Private Function getInputRDataFrames() As List(Of String)
        Dim strList As New List(Of String)
        Dim str As String
        Dim i As Integer
        For i = 0 To DataGridViewInput.RowCount - 2
            str = Trim(DataGridViewInput.Item(0, i).Value.ToString)
            If str <> "" Then
                strList.Add(str)
            End If
        Next
        Return strList
    End Function

    ''' <summary>
    ''' Same rules as getInputRDataFrames, applied to the output grid.
    ''' </summary>
    Private Function getOutputRDataFrames() As List(Of String)
        Dim strList As New List(Of String)
        Dim str As String
        Dim i As Integer
        For i = 0 To DataGridViewOutput.RowCount - 2
            str = Trim(DataGridViewOutput.Item(0, i).Value.ToString)
            If str <> "" Then
                strList.Add(str)
            End If
        Next
        Return strList
    End Function

    ''' <summary>
    ''' Appends, drops the oldest entries beyond nHistory, then parks the cursor at the end. With 20
    ''' entries stored, a 21st command removes index 0.
    ''' </summary>
    Private Sub saveCommand(ByVal cmd As String)
        commandHistory.Add(cmd)
        While commandHistory.Count > nHistory
            commandHistory.RemoveAt(0)
        End While
        pHistory = commandHistory.Count
    End Sub

    Private Sub ButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        saveScript()
    End Sub

    Private Sub ButtonRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRun.Click
        '実行して表示ボタン
        runAndSaveRedultVdt()
    End Sub

    ''' <summary>
    ''' Full run. The output file paths are computed from the current names first. Then parent nodes
    ''' are run, the names are pushed to the host, R is restarted so only the loaded inputs and this
    ''' script shape the session, the inputs are loaded, and the whole script is run. After that the
    ''' old node result is dropped; only when the script ran (it parsed) are the output frames
    ''' written to the paths and the node flagged as having a result.
    ''' </summary>
    Private Sub runAndSaveRedultVdt()
        Dim RDataFrames As List(Of String) = getOutputRDataFrames()
        Dim filepaths() As String = VAPCommon.getOutputFilePath(m_vmsObj, RDataFrames.ToArray)
        runParentIcons()

        If setIOInfo() = False Then
            '読み込みに失敗した
            TopMost = True
            TopMost = False
            Exit Sub
        End If

        RInterface.restartR()
        ' loadData calls setIOInfo again before sending the input tables to R.
        loadData()
        runScript(TextBoxScript.Text)
        m_vmsObj.forgetVdmNodeResult(m_vmsObj.getMyIconKey)
        If compareRScript(executedScript, New RScript(Me)) = False Then Exit Sub

        '結果を保存する
        RInterface.writeVdt(RDataFrames.ToArray, filepaths)
        Dim iconKey As Short = m_vmsObj.getMyIconKey
        Dim vmsPrjFlow As Object = m_vmsObj.getVmsPrjFlow(iconKey)
        vmsPrjFlow.hasresult(iconKey, True, "")
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        'DFを読み込み情報を設定した上でＲ再起動して、ボックスを設定して

        OK()
    End Sub

    ''' <summary>
    ''' saveScript runs first, so the definition file always matches the dialog. Results are kept
    ''' only when the last executed snapshot equals the current state. Then R is stopped, the
    ''' current names are pushed to the host, and the form closes.
    ''' </summary>
    Private Sub OK()
        Dim readDfList As List(Of String) = getInputRDataFrames()
        Dim outDfList As List(Of String) = getOutputRDataFrames()
        Dim iconKey As Short
        Dim vmsPrjFlow As Object

        saveScript()
        If compareRScript(executedScript, New RScript(Me)) = False Then
            m_vmsObj.forgetVdmNodeResult(m_vmsObj.getMyIconKey)
        End If
        RInterface.stopRProcess()

        'アイコン再定義情報設定
        iconKey = m_vmsObj.getMyIconKey
        ' A non-empty input list goes through the host object; an empty one goes straight to the
        ' flow object for this node.
        If readDfList.Count > 0 Then
            m_vmsObj.doAddonChangeInput(iconKey, readDfList.Count, readDfList.ToArray)
        Else
            vmsPrjFlow = m_vmsObj.getVmsPrjFlow(iconKey)
            vmsPrjFlow.doAddonChangeInput(iconKey, readDfList.Count, readDfList.ToArray)
        End If

        m_vmsObj.doAddonChangeOutput(iconKey, outDfList.Count, outDfList.ToArray)

        'VAPアイコン設定再設定
        m_vmsObj.setIOInfoS(readDfList.Count, readDfList.ToArray, False, outDfList.Count, outDfList.ToArray, False)
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub
    ''' <summary>
    ''' Stops R and closes without saving. Results are dropped when the executed state differs from
    ''' the last saved state; for example, a dialog that never ran (executedScript Nothing) always
    ''' drops them. A definition already written by saveScript stays on disk.
    ''' </summary>
    Private Sub cancel()
        '中止
        RInterface.stopRProcess()

        If compareRScript(executedScript, previousScript) = False Then
            '異なっていれば中止で設定をもどしておく
            m_vmsObj.forgetVdmNodeResult(m_vmsObj.getMyIconKey)
        End If

        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        'ＶＡＰ設定は戻して保存、Ｒは中止して終了
        cancel()
    End Sub

    ''' <summary>
    ''' Always rewrites the definition file. Only when the state differs from previousScript does it
    ''' take a new snapshot, and then it drops the node's result unless that result came from running
    ''' this same state, because otherwise the saved definition no longer matches that result.
    ''' </summary>
    Private Sub saveScript()
        'スクリプト保存
        writeIfo()

        If compareRScript(previousScript, New RScript(Me)) = False Then
            '異なっていれば中止で設定をもどしておく
            previousScript = New RScript(Me)
            If compareRScript(executedScript, previousScript) = False Then m_vmsObj.forgetVdmNodeResult(m_vmsObj.getMyIconKey)
        End If

        RInterface.printMessageToVAP("スクリプトを保存しました。")
    End Sub

    Private Sub ButtonLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLoad.Click
        'データ読み込みボタン
        runParentIcons()
        loadData()
    End Sub

    ''' <summary>
    ''' The host info is fetched after setIOInfo has pushed the names. readDatas is then sized to
    ''' nColumn entries: extra entries are cut off, and missing ones are padded with Nothing.
    ''' nColumn 0 gives an empty array. Nothing is sent to R when setIOInfo fails.
    ''' </summary>
    Private Sub loadData()
        Dim iconKey As Short = 0
        Dim nColumn As Short = 0
        Dim readDatas() As String = {}
        Dim RDataFrames As String = ""

        Dim RDataFrameList As List(Of String) = getInputRDataFrames()

        If setIOInfo() = False Then
            'テーブル読み込み失敗のメッセージは表示した
            Exit Sub
        End If
        m_vmsObj.getAddonCurrentInfo(iconKey, nColumn, readDatas, RDataFrames)

        ReDim Preserve readDatas(nColumn - 1)

        RInterface.readVdt(RDataFrameList.ToArray, readDatas)
    End Sub

    Private Sub ButtotOneLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtotOneLine.Click
        execOneLine()
    End Sub

    Private Sub ButtonRestart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRestart.Click
        '再起動
        RInterface.restartR()
    End Sub

    ''' <summary>
    ''' Invalid text is neither run nor added to history and stays in the box for editing. Valid
    ''' text is run, stored in history when not empty, and cleared.
    ''' </summary>
    Private Sub execOneLine()
        'チェックと実行
        If RInterface.parseRCommand(TextBoxOneLine.Text) = False Then
            RInterface.printMessageToVAP("スクリプトが正しくありません。")
            Exit Sub
        End If

        RInterface.execRCommand(TextBoxOneLine.Text)

        If TextBoxOneLine.Text <> "" Then
            '空コマンドではない場合は履歴に保存してコマンドラインをクリア
            saveCommand(TextBoxOneLine.Text)
        End If

        'したら消す
        TextBoxOneLine.Text = ""
    End Sub

    ''' <summary>
    ''' Up walks back and stops at index 0. Down walks forward, and at the last entry it clears the
    ''' box without moving the cursor. For example, with history {a,b,c} and the cursor at 3: Up
    ''' shows c, Up shows b, Down shows c, Down clears the box, and Up then shows b.
    ''' </summary>
    Private Sub TextBoxOneLine_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxOneLine.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                execOneLine()

            Case Keys.Up
                If pHistory > 0 Then
                    pHistory = pHistory - 1
                    TextBoxOneLine.Text = commandHistory(pHistory)
                End If
            Case Keys.Down
                If pHistory >= commandHistory.Count - 1 Then
                    TextBoxOneLine.Text = ""
                Else
                    pHistory = pHistory + 1
                    TextBoxOneLine.Text = commandHistory(pHistory)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' With no selection, the whole text is checked and run directly, and executedScript is left
    ''' unchanged. A selection goes through runScript, which trims trailing line breaks and records
    ''' the whole current dialog state as executedScript.
    ''' </summary>
    Private Sub execSelectedScript()
        If TextBoxScript.GetSelectedText() = "" Then
            'チェックと実行
            If RInterface.parseRCommand(TextBoxScript.Text) = False Then
                RInterface.printMessageToVAP("スクリプトが正しくありません。")
                Exit Sub
            End If

            RInterface.execRCommand(TextBoxScript.Text)
        Else
            'チェックと実行
            If RInterface.parseRCommand(TextBoxScript.GetSelectedText) = False Then
                RInterface.printMessageToVAP("スクリプトが正しくありません。")
                Exit Sub
            End If
            runScript(TextBoxScript.GetSelectedText)
        End If
    End Sub

    ''' <summary>
    ''' Empty input is ignored. Trailing CR and LF characters are removed one at a time; for
    ''' example, "x &lt;- 1\r\n" becomes "x &lt;- 1". Text made only of line breaks exits without
    ''' running. Only a script that parses is run and recorded as executedScript.
    ''' </summary>
    Private Sub runScript(ByVal cmd As String)
        If cmd.Length < 1 Then
            Exit Sub
        End If

        While (cmd.Substring(cmd.Length - 1) = vbCrLf) Or (cmd.Substring(cmd.Length - 1) = vbCr) Or (cmd.Substring(cmd.Length - 1) = vbLf)
            '最後の改行コードを削除
            cmd = cmd.Substring(0, cmd.Length - 1)

            If cmd.Length < 1 Then
                Exit Sub
            End If
        End While

        'チェックと実行
        If RInterface.parseRCommand(cmd) = False Then
            RInterface.printMessageToVAP("スクリプトが正しくありません。")
            Exit Sub
        End If

        RInterface.execRCommand(cmd)
        executedScript = New RScript(Me)
    End Sub

    ''' <summary>
    ''' Runs on every close, including OK, cancel and the window's close box.
    ''' </summary>
    Private Sub frmRScript_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '設定情報を保存する
        writePref()
    End Sub

    ''' <summary>
    ''' The designer sets KeyPreview to True, so these shortcuts reach the form even while the
    ''' editor or another control has focus. Modifier tests use a mask, so Ctrl+Shift+R also counts
    ''' as Ctrl+R. F1, F5, F6 and F12 ignore modifiers.
    ''' </summary>
    Private Sub frmRScript_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If (e.Modifiers And Keys.Control) = Keys.Control And e.KeyCode = Keys.R Then
            '選択範囲実行：CTRL R
            execSelectedScript()
        ElseIf (e.Modifiers And Keys.Control) = Keys.Control And e.KeyCode = Keys.S Then
            'CTRL S スクリプト保存
            saveScript()
        ElseIf (e.Modifiers And Keys.Control) = Keys.Control And e.KeyCode = Keys.F Then
            'CTRL F
            searchForm.Show()
            ' Activate brings the search window forward when it is already open.
            searchForm.Activate()
        ElseIf e.KeyCode = Keys.F5 Then
            '結果を出力して画面に表示
            runAndSaveRedultVdt()
        ElseIf e.KeyCode = Keys.F12 Then
            'OK
            OK()
        ElseIf (e.Modifiers And Keys.Control) = Keys.Control And e.KeyCode = Keys.Q Then
            'キャンセル
            cancel()
        ElseIf e.KeyCode = Keys.F1 Then
            'HELP
            m_vmsObj.showHelp(Me.Handle.ToInt32)
        ElseIf e.KeyCode = Keys.F6 Then
            '結果表示
            showTable()

        End If
    End Sub

    ''' <summary>
    ''' Pushes the current names to the host. When the node has more real input connections than
    ''' names, the flow's IO matching runs instead of fetching the table info. Returns False with
    ''' two messages when at least one input name is set but the fetched table list is too short or
    ''' its last needed entry is Nothing. With zero input names it always succeeds. For example, two
    ''' names and one fetched entry fail.
    ''' </summary>
    Private Function setIOInfo() As Boolean
        Dim RDataFrameList As List(Of String) = getInputRDataFrames()
        Dim outputRDataFrames As List(Of String) = getOutputRDataFrames()

        Dim iconKey As Short = m_vmsObj.getMyIconKey
        Dim nColumn As Short = 0
        Dim readDatas() As String = {}
        Dim RDataFrames As String = ""

        m_vmsObj.setIOInfoS(RDataFrameList.Count, RDataFrameList.ToArray, False, outputRDataFrames.Count, outputRDataFrames.ToArray, False)

        Dim vmsPrjFlow As Object

        If RDataFrameList.Count > 0 Then
            m_vmsObj.doAddonChangeInput(iconKey, CShort(RDataFrameList.Count), RDataFrameList.ToArray)
        Else
            vmsPrjFlow = m_vmsObj.getVmsPrjFlow(iconKey)
            vmsPrjFlow.doAddonChangeInput(iconKey, RDataFrameList.Count, RDataFrameList.ToArray)
        End If

        m_vmsObj.doAddonChangeOutput(iconKey, outputRDataFrames.Count, outputRDataFrames.ToArray)
        If m_vmsObj.getMyRealInputTableNum(iconKey) > RDataFrameList.Count Then
            vmsPrjFlow = m_vmsObj.getVmsPrjFlow(iconKey)
            vmsPrjFlow.mnuIconIOMatching()
        Else
            m_vmsObj.getAddonCurrentInfo(iconKey, nColumn, readDatas, RDataFrames)
        End If

        ' Short-circuiting means readDatas(Count - 1) is read only after the length check has
        ' passed.
        If RDataFrameList.Count > 0 AndAlso (readDatas.Length < RDataFrameList.Count OrElse readDatas(RDataFrameList.Count - 1) Is Nothing) Then
            RInterface.printMessageToVAP("入力データの個数がマッチしません。")
            RInterface.printMessageToVAP("VAPのテーブルの読み込みに失敗しました。")
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Ensures the dialog starts as a normal window, consistent with the unchecked top-most box.
    ''' </summary>
    Private Sub frmRScript_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        TopMost = False
    End Sub

    Private Sub CheckBoxTopMost_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxTopMost.CheckedChanged
        If CheckBoxTopMost.Checked Then
            TopMost = True
        Else
            TopMost = False
        End If
    End Sub

    ''' <summary>
    ''' Items are dispatched by their Name strings, so renaming a menu item in the designer silently
    ''' disables its action here.
    ''' </summary>
    Private Sub ContextMenuStrip1_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ContextMenuStrip1.ItemClicked
        Select Case e.ClickedItem.Name
            Case "ToolStripMenuItemCopy"
                If TextBoxScript.GetSelectedText() <> "" Then
                    TextBoxScript.Copy()
                End If
            Case "ToolStripMenuItemPaste"
                TextBoxScript.Paste()
            Case "ToolStripMenuItemExecSelectedScript"
                execSelectedScript()
            Case "ToolStripMenuItemRun"
                runAndSaveRedultVdt()
            Case "ToolStripMenuItemSave"
                saveScript()
            Case "ToolStripMenuItemOK"
                OK()
            Case "ToolStripMenuItemCancel"
                cancel()
            Case "ToolStripMenuItemHelp"
                showHelp()
            Case "ToolStripMenuItemShowResult"
                showTable()
        End Select
    End Sub

    Private Sub showHelp()
        m_vmsObj.showHelp(Me.Handle.ToInt32)
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        showHelp()
    End Sub

    ''' <summary>
    ''' Expects one "vdmNode&lt;key&gt;.&lt;name&gt;.vdt" file per output of executedScript, in the
    ''' folder of ifoPath. Without an executed state, or with any file missing, it prints a message
    ''' and opens nothing. Otherwise it starts the data viewer with a title, an icon, the quoted
    ''' paths and the output names.
    ''' </summary>
    Private Sub showTable()
        '出力があれば結果が保存してあるはず
        Dim ifoFileInfo As System.IO.FileInfo = New System.IO.FileInfo(ifoPath)
        Dim dirPath As String = ifoFileInfo.Directory.FullName
        Dim iconKey As Short = m_vmsObj.getMyIconKey
        Dim filePaths As String() = {}
        Dim i As Integer

        If executedScript IsNot Nothing AndAlso executedScript.outputTable.Length > 0 Then
            ReDim filePaths(executedScript.outputTable.Length - 1)
            For i = 0 To executedScript.outputTable.Length - 1
                filePaths(i) = System.IO.Path.Combine(dirPath, "vdmNode" & iconKey.ToString & "." & executedScript.outputTable(i) & ".vdt")
                If System.IO.File.Exists(filePaths(i)) = False Then
                    RInterface.printMessageToVAP("出力結果がないため結果表示できません。")
                    Exit Sub
                End If
            Next
        Else
            RInterface.printMessageToVAP("出力結果がないため結果表示できません。")
            Exit Sub
        End If

        If filePaths.Length < 1 Then
            Exit Sub
        End If

        Dim startInfo As System.Diagnostics.ProcessStartInfo = New System.Diagnostics.ProcessStartInfo()
        startInfo.RedirectStandardInput = False
        startInfo.RedirectStandardOutput = False
        ' Only standard error is redirected. UseShellExecute must be False for that redirection to
        ' work.
        startInfo.RedirectStandardError = True
        startInfo.UseShellExecute = False
        startInfo.CreateNoWindow = True
        startInfo.FileName = System.IO.Path.Combine(m_vmsObj.SystemCmd.ToString, "dataViewer\gv2client.exe")

        Dim title As String = """" & m_vmsObj.getMyCaption(m_vmsObj.getMyIconKey, False).ToString & " --- データ&グラフビュー"""
        Dim icon As String = """" & System.IO.Path.Combine(m_vmsObj.systemIcon.ToString, "display_data_viewer.ico") & """"
        ' Each path is quoted and the paths are separated by spaces. For example, {"p1","p2"}
        ' gives "p1" "p2", each in quotes.
        Dim dataPath As String = """" & Join(filePaths, """ """) & """"
        Dim names As String = ""
        Dim fileInfo As System.IO.FileInfo
        Dim buf As String
        Dim component As System.Text.RegularExpressions.Match
        Dim pattern As New System.Text.RegularExpressions.Regex("[.].*")

        For i = 0 To filePaths.Length - 1
            fileInfo = New System.IO.FileInfo(filePaths(i))
            buf = fileInfo.Name()
            component = pattern.Match(buf)
            ' The regex takes everything from the first dot, and the Substring removes that dot
            ' and the 4-character ".vdt". For example, "vdmNode5.result.vdt" gives ".result.vdt",
            ' which becomes "result".
            buf = component.Value.Substring(1, component.Value.Length - 5)
            names = names & buf & " "
        Next

        ' Produces -t "title" -i "icon" "path1" "path2" -n name1 name2. The names are not quoted,
        ' and the list ends with a space.
        Dim arg As String = <arg>-t <%= title %> -i <%= icon & " " %><%= dataPath %> -n <%= names %></arg>.Value

        startInfo.Arguments = arg

        Dim p As System.Diagnostics.Process
        p = System.Diagnostics.Process.Start(startInfo)

        'エラー出力が存在すれば表示。ビューアの終了を待たずに戻り、終了後にこの UI スレッドで表示する。
        p.StandardError.ReadToEndAsync().ContinueWith(
            Sub(t)
                Dim err As String = t.Result
                p.Dispose()

                If err Is Nothing = False AndAlso err <> "" Then
                    m_vmsObj.printMsgToVMS("結果表示に失敗しました。")
                    m_vmsObj.printMsgToVMS(err)
                End If
            End Sub, System.Threading.Tasks.TaskScheduler.FromCurrentSynchronizationContext())
    End Sub

    Private Sub ButtonViewTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonViewTable.Click
        showTable()
    End Sub

    ''' <summary>
    ''' When the host supplies the parent node keys, each parent is passed to runIfNecessary, and
    ''' the host decides whether it actually runs. The dialog is then brought forward again. If the
    ''' keys cannot be fetched, a message is printed and nothing runs.
    ''' </summary>
    Private Function runParentIcons() As Boolean
        Dim iconKey As Short = m_vmsObj.getMyIconKey
        Dim parentIconKeysTotal As Short
        ' Starts empty and is filled by the host through the ByRef argument.
        Dim parentIconKeys(-1) As Short

        If Not m_vmsObj.getMyParentIconKey(iconKey, parentIconKeysTotal, parentIconKeys) Then
            RInterface.printMessageToVAP("親アイコンの情報の取得に失敗しました。")
        Else
            If parentIconKeysTotal > 0 Then
                Dim i As Integer
                For i = 0 To parentIconKeysTotal - 1
                    m_vmsObj.runIfNecessary(parentIconKeys(i))
                Next
            End If

            TopMost = True
            TopMost = False
        End If
    End Function

    ''' <summary>
    ''' The message box is read-only, so both Ctrl+X and Ctrl+C only copy the selection. Passing
    ''' True to SetDataObject keeps the text on the clipboard after the application exits.
    ''' </summary>
    Private Sub RichTextBoxMessage_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RichTextBoxMessage.KeyDown
        If (e.Modifiers And Keys.Control) = Keys.Control And (e.KeyCode = Keys.X Or e.KeyCode = Keys.C) Then
            If RichTextBoxMessage.SelectedText <> "" Then
                Clipboard.SetDataObject(RichTextBoxMessage.SelectedText, True)
            End If
        End If
    End Sub
End Class
