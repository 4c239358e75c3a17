Option Strict Off
Option Explicit On
Imports VMSDLLNode
''' <summary>
''' Registers one input and two outputs with the host, then runs k-means in a native library. A run
''' rewrites the node's settings file, starts the native function through the run-node object, polls
''' the status and stop files, and writes the result and cluster-info sheets to the two outputs.
''' </summary>
Public Class KMeanspp
    ''' <summary>
    ''' Late-bound host object (Option Strict Off resolves its calls at runtime). loadObject and run
    ''' use this field rather than their own parameter, so initSet must have stored it first.
    ''' </summary>
    Dim m_vmsObj As Object
    Dim m_nInput As Integer  '入力数

    Dim m_inputName() As String    'ウィンドウに表示する入力名
    Dim m_nOutput As Integer       '出力数
    Dim m_outputName() As String   'ウィンドウに表示する出力名
    Dim m_inputChangeable As Boolean
    Dim m_outputChangeable As Boolean
    Dim m_iconImageName As String
    Dim m_helpContext As String

    '初期処理　VMS起動時に呼ばれる
    Public Sub initSet(ByVal vmsObj As Object)
        m_vmsObj = vmsObj
        m_nInput = 1
        ' ReDim with upper bound m_nInput (1) gives two elements, indices 0 and 1; only index 0 is
        ' filled, so index 1 stays Nothing.
        ReDim m_inputName(m_nInput)
        m_inputName(0) = "input" '


        m_inputChangeable = False

        m_nOutput = 2
        ' With m_nOutput = 2 the array has indices 0 to 2; outputs 0 and 1 are named, and index 2
        ' stays Nothing.
        ReDim m_outputName(m_nOutput)
        m_outputName(0) = "result"
        m_outputName(1) = "cluster info"

        m_outputChangeable = True
        m_iconImageName = "search_cluster_kmeans.ico"
        m_helpContext = "515"

        ' Counts, names, changeable flags, icon and help context reach the host in one call; run
        ' repeats this same call before each execution.
        m_vmsObj.setIOInfo(m_nInput, m_inputName, m_inputChangeable, m_nOutput, m_outputName, m_outputChangeable, m_iconImageName, m_helpContext)

        Return
    End Sub

    '　呼ばれない：コンストラクタの裏で読み込まれる（メソッド名該当なし）
    Public Function loadObject(ByRef vmsObj As Object) As Boolean
        ' The three control files live in the host's temp directory and form the channel to the
        ' native run: status carries progress, answer carries the answer, and the stop file's
        ' presence means the run should continue.
        m_statusFile = m_vmsObj.systemTemp().ToString() + "\\status.txt"
        m_answerFile = m_vmsObj.systemTemp().ToString() + "\\answer.txt"
        m_stopFile = m_vmsObj.systemTemp().ToString() + "\\stop.txt"
        Try
            ' A failure here is only printed and loadObject still returns True, so run depends on
            ' m_dllRunNode having been obtained.
            m_dllRunNode = m_vmsObj.getDllRunNode()
            If m_dllRunNode Is Nothing Then
                print("dllRunNodeオブジェクト取得失敗")
            End If
        Catch ex As Exception
            print(ex.ToString())
        End Try
        Return True
    End Function


    '－－－－－－－－－－　外部からの呼出　－－－－－－－－－－
    '　呼ばれない：呼出用ウィンドウ外部呼び出し引数と返り値処理
    Public Function callDotNetDLLMethod(ByRef args() As Object) As Object()
        ' A one-element array is returned for every command; an empty argument list yields False,
        ' and an unknown command yields True.
        Dim retArgs(0) As Object
        Dim n As Integer
        Dim optionString As String
        n = args.Length

        If (n >= 1) Then
            optionString = args(0).ToString()
            ' The caller must send the command strings exactly as spelled in these cases.
            Select Case optionString
                Case "run"
                    If run() Then
                        retArgs(0) = "OK"
                    Else
                        retArgs(0) = "error"
                    End If
                Case "getStopFile"
                    retArgs(0) = getStopFile()
                Case "checkResultExits"
                    retArgs(0) = checkResultExist()
                Case "getIfoPath"
                    retArgs(0) = getIfoPath()
                Case "checkIfoFileExist"
                    ' The settings-file check is returned as the text "True" or "False", while
                    ' checkResultExits returns a Boolean.
                    If (checkIfoFileExist()) Then
                        retArgs(0) = "True"
                    Else
                        retArgs(0) = "False"
                    End If
                Case Else
                    retArgs(0) = True
            End Select
            Return retArgs
        Else
            retArgs(0) = False
        End If
        Return retArgs
    End Function

    ' -------------- 実行メソッド -------------------------
    Private m_dllName As String = "KMeansDLL.dll"  '関数を格納したＤＬＬ
    ''' <summary>
    ''' Run-node object obtained in loadObject; it starts the native function, reports its state and
    ''' writes result sheets.
    ''' </summary>
    Private m_dllRunNode As vmsNodeRun
    ''引数　DllArgument構造型で宣言
    Dim m_dllArgs As New DllArgument

    Private m_statusFile As String 'modelID;data1,data2...\r\n
    Private m_answerFile As String
    Private m_stopFile As String

    Public Function run() As Boolean
        m_vmsObj.setIOInfo(m_nInput, m_inputName, m_inputChangeable, m_nOutput, m_outputName, m_outputChangeable, m_iconImageName, m_helpContext)
        '    '呼出関数名　関数引数の型、配列の要素数はDllArgument構造型で宣言
        ' ★使用するDLL関数名をセット
        Dim dllPath As String = getSystemCmdDir() + "/" + m_dllName
        Dim funcName As String = "kmeans"
        ' ★使用するDLL関数の引数の個数(VMST2ではPointer送りはないので、int*, long*, double*)
        m_dllArgs.argIntLen = 3
        ReDim m_dllArgs.intArgs(m_dllArgs.argIntLen)

        m_dllArgs.argLngLen = 3
        ReDim m_dllArgs.lngArgs(m_dllArgs.argLngLen)

        m_dllArgs.argDblLen = 3
        ReDim m_dllArgs.dblArgs(m_dllArgs.argDblLen)

        '
        ''入力引数１：int型 DSPモード
        m_dllArgs.intArgs(0) = 0
        m_dllArgs.intArgs(1) = 0
        m_dllArgs.intArgs(2) = 0

        m_dllArgs.lngArgs(0) = 0
        m_dllArgs.lngArgs(1) = 0
        m_dllArgs.lngArgs(2) = 0

        m_dllArgs.dblArgs(0) = 0
        m_dllArgs.dblArgs(1) = 0
        m_dllArgs.dblArgs(2) = 0

        ''入力引数１：int型 DSPノード
        m_dllArgs.lngArgs(0) = m_vmsObj.getInputDsp(0)
        ''入力引数２：char型 入力元VDTファイル名
        Dim fName As String = m_vmsObj.getInputVdtFile(0).ToString() ' 

        ''
        Dim rd As System.IO.StreamReader
        Dim ifo As String
        ifo = getIfoPath()
        ' The settings file is read with code page 932 (Shift_JIS) and rewritten with the same
        ' encoding.
        rd = New System.IO.StreamReader(ifo, System.Text.Encoding.GetEncoding(932))
        Dim line As String
        line = rd.ReadLine
        ''iFoファイルを書き換える (m_statusFile、m_answerFileを書き換える。m_stopFileは最後に削除するよう)。
        Dim newString As New System.Text.StringBuilder ''新しいファイル
        Try
            ' Copies every non-empty line, replaces the input_vdt_file value with the current
            ' input path, and drops every input= line so that only one fresh line is written
            ' later. For example, "input_vdt_file=old.vdt", "" and "input=a,1" become just
            ' "input_vdt_file=" followed by fName.
            While Not line Is Nothing
                If line.StartsWith("input_vdt_file=") Then
                    line = "input_vdt_file=" + fName
                End If
                If line.StartsWith("input=") Then
                    line = rd.ReadLine ''input行はとばしとく
                Else
                    If line.Length > 0 Then
                        newString.AppendLine(line)
                    End If
                    line = rd.ReadLine
                End If
            End While
            If Not line Is Nothing Then
                If line.Length() > 0 Then
                    newString.AppendLine(line)
                End If
            End If

            ' An exception while reading is only printed, and the file is then rewritten from the
            ' lines gathered so far; the reader is closed either way.
        Catch ex As Exception
            print(ex.Message)
        Finally
            rd.Close()
        End Try ''
        Dim outInfoWriter As System.IO.StreamWriter
        ' Append is False, so the settings file is replaced rather than extended.
        outInfoWriter = New System.IO.StreamWriter(ifo, False, System.Text.Encoding.GetEncoding(932))
        Try
            ''書き出し
            outInfoWriter.Write(Trim(newString.ToString()))  ''末端の空白・改行等取り除き

            Dim sampleNum As Integer = 0
            Dim i As Integer
            Dim nDim As Integer = 0
            Dim data_name() As String = New String() {}
            Dim data_dim() As Short = New Short() {}
            Dim line2 As String
            ''ログファイル++
            '入力データ次元数を得る
            m_vmsObj.getDataSheetInfo(0, sampleNum, nDim, data_name, data_dim)
            ' data_name(0) is read before any length check, so the sheet must report at least one
            ' column. The pairs are joined as name,dim; for columns x and y with dimension 1 and nDim
            ' 2, the result is "x,1,y,1".
            line2 = data_name(0) + "," + data_dim(0).ToString()
            If data_name.Length > 1 Then
                For i = 1 To nDim - 1
                    line2 = line2 + "," + data_name(i) + "," + data_dim(i).ToString()
                Next
            End If
            ''ログファイルに追記
            outInfoWriter.WriteLine("input=" + line2)
        Finally
            ' The writer is closed here, before the native call, so the native side reads the updated
            ' settings file.
            outInfoWriter.Close()
        End Try
        ''---------
        Dim st2 As String
        st2 = ""
        ''前の解析結果が無わけではないので、削除。
        If System.IO.File.Exists(m_statusFile) Then
            Try
                System.IO.File.Delete(m_statusFile)
            Catch ex As Exception
            End Try
        End If
        If System.IO.File.Exists(m_answerFile) Then
            Try
                System.IO.File.Delete(m_answerFile)
            Catch ex As Exception
            End Try
        End If
        If System.IO.File.Exists(m_stopFile) Then
            Try
                System.IO.File.Delete(m_stopFile)
            Catch ex As Exception

            End Try

        End If
        ' The stop file is recreated containing "0". While it exists the wait loop keeps going; if
        ' it is removed from outside, the run is treated as stopped.
        If Not System.IO.File.Exists(m_stopFile) Then
            Dim stopFileWriter As New System.IO.StreamWriter(m_stopFile, False, System.Text.Encoding.GetEncoding("Shift_JIS"))
            stopFileWriter.WriteLine("0")
            stopFileWriter.Close()
        End If
        ' The server window handle is mapped to its process ID so the loop can notice if that
        ' process dies.
        Dim hwnd As IntPtr = CType(m_dllRunNode, _vmsNodeRun).getServerHwnd()
        Dim ProcessId As Integer
        GetWindowThreadProcessId(hwnd, ProcessId)

        '// プロセスIDからプロセスコンポーネントを取得
        Dim ps As System.Diagnostics.Process = System.Diagnostics.Process.GetProcessById(ProcessId)


        ''ＤＬＬ関数呼び出し
        Dim exitFlag As Boolean = True '　プロセス終了のフラグ HasExited
        Try
            ' Reading HasExited checks that the process is accessible; if that throws, run returns
            ' False before anything has started.
            exitFlag = ps.HasExited
        Catch ex As Exception
            print(ex.Message())
            Return False
        End Try
        Dim retVal As Integer = 0
        Try
            ' An exception from starting the run is printed and the run fails, since nothing was
            ' started that the wait loop below could wait for.
            m_dllRunNode.startRuning(funcName, dllPath, m_dllArgs.argIntLen, m_dllArgs.argDblLen, m_dllArgs.argLngLen, ifo, st2, m_dllArgs.intArgs, m_dllArgs.dblArgs, m_dllArgs.lngArgs, retVal, m_statusFile, m_answerFile, m_stopFile)
        Catch ex As Exception
            print(ex.ToString())
            m_vmsObj.runisOK = False
            Return False
        End Try

        '
        ''知らせたい進捗データを作る。

        'Dsp server は上の関数の中で起動通知すべき。

        Do While Not m_dllRunNode Is Nothing And Not System.IO.File.Exists(m_statusFile + ".finished") '実行中の間、Dsp server と通信を続ける
            If (status()) > 100 Or ps.HasExited Or Not System.IO.File.Exists(m_stopFile) Then ''プロセスが終了するか、ＶＭＳ上からの中止が命令された時、ループを抜ける
                Exit Do
            End If
            System.Threading.Thread.Sleep(100) ''少しまってからオブジェクト存在判定
        Loop

        ''実行結果の成否をVMSに返す。
        m_vmsObj.runisOK = False ''最初はFalseとしておく
        ' A missing stop file is treated as a stop from the host: the status and answer files are
        ' removed and Environment.Exit ends the whole process.
        If Not System.IO.File.Exists(m_stopFile) Then ''中止されていたら
            ''進捗ファイルと解答データファイルを削除。(questionファイルはMainScriptNode削除時に消し、stopファイルは最後に消す。)
            If System.IO.File.Exists(m_statusFile) Then
                Try
                    System.IO.File.Delete(m_statusFile)
                Catch ex As Exception

                End Try

            End If
            If System.IO.File.Exists(m_answerFile) Then
                Try
                    System.IO.File.Delete(m_answerFile)
                Catch ex As Exception

                End Try

            End If
            ''自分（VMSC,C#アプリ）を終了。
            System.Environment.Exit(0)
            Return False
        ElseIf Not m_dllRunNode Is Nothing And Not ps Is Nothing And Not ps.HasExited Then
            ' If the server is still alive, this spins without sleeping until the native function
            ' stops running.
            While m_dllRunNode.isRunning() ''DLL関数が実行されていれば待機。
            End While
        End If
        ' A getResult value of 0 means the native call succeeded; any other value only prints the
        ' message and falls through to cleanup.
        If (m_dllRunNode.getResult().Equals(0)) Then
            '
            '
            Try

                ' After setResultValues, lngArgs(0) holds the result sheet and lngArgs(1) the
                ' cluster-info sheet. A zero in slot 0 means no result, so control jumps to
                ' cleanup with runisOK still False.
                m_dllRunNode.setResultValues(m_dllArgs.intArgs, m_dllArgs.dblArgs, m_dllArgs.lngArgs)
                If m_dllArgs.lngArgs(0).Equals(0) Then
                    print("Kmeans の実行に失敗しました。")
                    GoTo exitPoint
                End If
                '
                m_dllRunNode.ds_write_to_binary_file(m_dllArgs.lngArgs(0), m_vmsObj.getOutputVdtFile(0).ToString())
                m_dllRunNode.ds_write_to_binary_file(m_dllArgs.lngArgs(1), m_vmsObj.getOutputVdtFile(1).ToString())

                m_vmsObj.runisOK = True

                Dim execute_dspmode As Integer = 1
                Dim execute_dspvdtFiles(1) As String
                execute_dspvdtFiles(0) = fName
                Dim execute_sheetMaxNum(1) As Integer
                execute_sheetMaxNum(0) = 0
                Dim outputnum As Integer = 2
                Dim output_files(2) As String
                output_files(0) = m_vmsObj.getOutputVdtFile(0).ToString()
                output_files(1) = m_vmsObj.getOutputVdtFile(1).ToString()

                ' Records the run with the host: mode 1, the input file, sheet counts, both output
                ' files, the returned long arguments and the settings file.
                m_vmsObj.setRunInfo(execute_dspmode, execute_dspvdtFiles, execute_sheetMaxNum, outputnum, output_files, m_dllArgs.lngArgs, ifo)

            Catch ex As Exception
                print("Kmeans の実行に失敗しました。")
                print(ex.Message())

            End Try
        Else
            print("Kmeans の実行に失敗しました。")
        End If
' This cleanup is shared by success, failure and the jump above; removing all three control files
' leaves the next run a clean start.
exitPoint:  ''実行が終了した後の処理
        ''ファイル削除
        If System.IO.File.Exists(m_statusFile) Then
            Try
                System.IO.File.Delete(m_statusFile)
            Catch ex As Exception

            End Try

        End If
        If System.IO.File.Exists(m_answerFile) Then
            Try
                System.IO.File.Delete(m_answerFile)
            Catch ex As Exception

            End Try

        End If
        If System.IO.File.Exists(m_stopFile) Then
            Try
                System.IO.File.Delete(m_stopFile)
            Catch ex As Exception

            End Try

        End If

        Return m_vmsObj.runisOK()
    End Function 'run()

    ''' <summary>
    ''' Win32 call that returns the ID of the process owning a window through its ByRef argument.
    ''' </summary>
    Private Declare Function GetWindowThreadProcessId Lib "user32.dll" (ByVal hWnd As IntPtr, ByRef lpdwProcessId As Integer) As Integer

    ''実行中の進捗状況を取得。終了に伴う正常な停止なら１００を返す。
    Private Function status() As Double
        Dim progressFile As System.IO.FileStream
        ' The whole status file is parsed as one number. A missing file, unparsable text or a
        ' value of zero or less gives 0; for example "45.5" gives 45.5 and "abc" gives 0.
        Dim st As Double = 0
        If System.IO.File.Exists(m_statusFile) = False Then
            Return 0
        Else
            ' FileShare.ReadWrite lets the native side keep writing the file while it is read
            ' here.
            progressFile = New System.IO.FileStream(m_statusFile, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
            Dim reader As New System.IO.StreamReader(progressFile, System.Text.Encoding.GetEncoding("shift-jis"))
            Try
                Dim tmp As String = reader.ReadToEnd()
                If Double.Parse(tmp) > 0 Then
                    st = Double.Parse(tmp)
                End If
            Catch ex As Exception

            Finally
                ''progressFileを閉じる
                If Not reader Is Nothing Then
                    progressFile.Close()
                    reader.Close()
                End If
            End Try
        End If
        Return st
    End Function

    Private Function checkResultExist() As Boolean
        ' Only the first output file is checked.
        Return System.IO.File.Exists(m_vmsObj.getOutputVdtFile(0).ToString())
    End Function

    '
    Private Function checkIfoFileExist() As Boolean
        '        ''VMSC側から引数として渡された.ifoファイルが存在するかチェック
        Dim exists As Boolean = False
        Try
            ' Uses the same settings file as getIfoPath but without slash conversion; any error is
            ' printed and False is returned.
            exists = System.IO.File.Exists(m_vmsObj.getMyInfoFile().ToString())
        Catch ex As Exception
            print(ex.Message)
        End Try

        Return exists
    End Function

    Private Function getStopFile() As String
        Return m_stopFile
    End Function
    '***************************************
    '関数名：paramFormCancelIsPushed
    '引数　：なし

    '戻り値：boolean

    '機能　：パラメータフォームでキャンセルボタンを押したかを返す
    '備考　：VMS起動時に呼ばれる。
    '***************************************
    Public Function paramFormCancelIsPushed() As Boolean
        'パラメータ記入画面でキャンセルボタンを押した場合はTrueを返す
        Return False
    End Function ''paramFormCancelIsPushed()
    'ライセンスのチェック
    Public Function checkLicense(ByVal appListStr As String, ByRef MsgWindow As Object) As Integer
        ' Always returns 0, whatever the arguments.
        Return 0
    End Function
    Private Sub print(ByVal msg As String)
        Try
            ' If sending a message to the host fails, the exception is shown in a message box
            ' instead.
            m_vmsObj.printMsgToVMS(msg)
        Catch ex As Exception : MsgBox(ex.ToString())
        End Try
    End Sub
    'これより下は関数に必須の定型関数
    '-----------------------------
    'システムの環境変数から、カレントディレクトリを取得
    '-----------------------------
    Public Function getSystemCmdDir() As String
        Dim cmdDir As String

        Try
            ' On any failure this returns an empty string, which makes the DLL path in run
            ' "/KMeansDLL.dll".
            cmdDir = m_vmsObj.systemCmd().ToString.Replace("\", "/")

        Catch ex As Exception
            cmdDir = ""
        End Try

        Return cmdDir
    End Function

    '-----------------------------
    'iFoファイルを選択する
    '-----------------------------
    Public Function getIfoPath() As String
        Dim iFoPath As String

        Try
            ' On failure this returns an empty path, and the StreamReader in run throws on an
            ' empty path.
            iFoPath = m_vmsObj.getMyInfoFile().ToString.Replace("\", "/")

        Catch ex As Exception
            iFoPath = ""
        End Try

        Return iFoPath
    End Function

End Class
