Imports System.Diagnostics
Imports System.IO
Imports System.Text
Imports IconBase2.VAPCommon

''' <summary>
''' R との連携クラス。R を子プロセスとして UTF-8 のロケールで起動し，テーブルの読み込み，スクリプトの実行，
''' 結果テーブルの書き出しを行う。R の出力とエラーはホストのメッセージに渡す。
''' Each request is written to a temporary UTF-8 file and run by a helper defined at start-up, which
''' ends its output with a line that starts with EndMark and tells whether R reported an error.
''' </summary>
Public Class clsRInterface
    Protected m_vmsObj As Object
    Private m_process As Process
    Private Const EndMark As String = "<<<VAP-R-END>>>"

    Public Sub New(ByVal vmsObj As Object)
        m_vmsObj = vmsObj
    End Sub

    ''' <summary>
    ''' R を起動する。起動できなければ False。
    ''' </summary>
    Public Function startRProcess() As Boolean
        Dim info As New ProcessStartInfo("R", "--vanilla --no-echo --no-readline")
        info.UseShellExecute = False
        info.RedirectStandardInput = True
        info.RedirectStandardOutput = True
        info.StandardOutputEncoding = New UTF8Encoding(False)
        info.EnvironmentVariables("LANG") = "C.UTF-8"
        info.EnvironmentVariables("LC_ALL") = "C.UTF-8"
        Try
            m_process = Process.Start(info)
        Catch ex As Exception
            printMessage(ex.Message)
            Return False
        End Try
        ' Messages and warnings go to standard output, so they reach the host in order with the
        ' printed output.
        Return sendRequest(<RScript>
sink(stdout(), type="message")
.vap.end = function(ok){
    cat("\n<%= EndMark %>", if(ok) "OK" else "NG", "\n")
    flush(stdout())
}
.vap.error = function(e){
    cat("Error: ", conditionMessage(e), "\n", sep="")
    FALSE
}
.vap.run = function(file, echo){
    ok = tryCatch(withCallingHandlers({
        source(file, echo=echo, print.eval=TRUE, encoding="UTF-8", max.deparse.length=Inf)
        TRUE
    }, warning=function(w){
        cat("Warning: ", conditionMessage(w), "\n", sep="")
        invokeRestart("muffleWarning")
    }), error=.vap.error)
    .vap.end(ok)
}
.vap.parse = function(file){
    .vap.end(tryCatch({parse(file, encoding="UTF-8"); TRUE}, error=.vap.error))
}
.vap.end(TRUE)
</RScript>.Value, Nothing)
    End Function

    ''' <summary>
    ''' R を終了する。
    ''' </summary>
    Public Sub stopRProcess()
        If m_process Is Nothing Then Exit Sub
        Try
            m_process.StandardInput.WriteLine("q(""no"")")
            m_process.StandardInput.Close()
            If Not m_process.WaitForExit(5000) Then m_process.Kill()
        Catch ex As Exception
        End Try
        m_process = Nothing
    End Sub

    ''' <summary>
    ''' テーブルファイルを同名の R データフレームに読み込む。文字列は因子になる。
    ''' ファイルのない枠は読み飛ばす。
    ''' </summary>
    Public Function readVdt(ByVal rNames() As String, ByVal tableFiles() As String) As Boolean
        Dim script As New StringBuilder
        For i As Integer = 0 To Math.Min(rNames.Length, tableFiles.Length) - 1
            If rNames(i) <> "" AndAlso tableFiles(i) <> "" Then
                script.AppendLine("assign(" & quote(rNames(i)) & ", read.csv(" & quote(tableFiles(i)) & ", stringsAsFactors=TRUE, fileEncoding=""UTF-8""))")
            End If
        Next
        Return execRCommandByRow(script.ToString())
    End Function

    ''' <summary>
    ''' R のデータフレームをテーブルファイルに書き出す。ファイルのない枠と，スクリプトが作らなかった名前は読み飛ばす。
    ''' </summary>
    Public Function writeVdt(ByVal rNames() As String, ByVal tableFiles() As String) As Boolean
        Dim script As New StringBuilder
        For i As Integer = 0 To Math.Min(rNames.Length, tableFiles.Length) - 1
            If rNames(i) <> "" AndAlso tableFiles(i) <> "" Then
                script.AppendLine("if(exists(" & quote(rNames(i)) & ")) write.csv(as.data.frame(get(" & quote(rNames(i)) & ")), " & quote(tableFiles(i)) & ", row.names=FALSE, fileEncoding=""UTF-8"")")
            End If
        Next
        Return execRCommandByRow(script.ToString())
    End Function

    ''' <summary>
    ''' スクリプトを実行する。R がエラーを報告したら False。
    ''' </summary>
    Public Function execRCommandByRow(ByVal script As String) As Boolean
        Return sendRequest(script, ".vap.run({0}, FALSE)")
    End Function

    ''' <summary>
    ''' Writes code to a temporary file and hands it to the R helper call (a format with {0} for the
    ''' quoted file name), or sends code itself when call is Nothing. R's output goes to printMessage.
    ''' </summary>
    Protected Function sendRequest(ByVal code As String, ByVal [call] As String) As Boolean
        If m_process Is Nothing Then
            printMessage("R が起動していません。")
            Return False
        End If
        If [call] IsNot Nothing Then
            Dim file As String = m_vmsObj.getOneTempFile().ToString()
            System.IO.File.WriteAllText(file, code, New UTF8Encoding(False))
            code = String.Format([call], quote(file.Replace("\", "/")))
        End If
        m_process.StandardInput.WriteLine(code)
        m_process.StandardInput.Flush()

        Dim output As New StringBuilder
        Dim line As String = m_process.StandardOutput.ReadLine()
        While line IsNot Nothing AndAlso Not line.StartsWith(EndMark)
            output.AppendLine(line)
            line = m_process.StandardOutput.ReadLine()
        End While
        If output.ToString().Trim() <> "" Then printMessage(output.ToString().TrimEnd())
        Return line IsNot Nothing AndAlso line.Contains("OK")
    End Function

    ''' <summary>
    ''' R の出力の表示先。
    ''' </summary>
    Protected Overridable Sub printMessage(ByVal msg As String)
        m_vmsObj.printMsgToVMS(msg)
    End Sub

End Class
