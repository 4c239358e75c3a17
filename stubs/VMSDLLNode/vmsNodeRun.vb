' Stand-in for VMSDLLNode, the interop of the host's run server (not to be had here). startRuning loads
' the node's library from the path given and runs its named function on a thread of this process; the
' only function served is "kmeans" (stubs/KMeansDLL). Result sheets are kept by handle until written.
Imports System.Diagnostics
Imports System.Threading

Public Structure DllArgument
    Public argIntLen As Integer
    Public intArgs() As Integer
    Public argLngLen As Integer
    Public lngArgs() As Integer
    Public argDblLen As Integer
    Public dblArgs() As Double
End Structure

Public Interface _vmsNodeRun
    Sub startRuning(ByVal funcName As String, ByVal dllPath As String, ByVal argIntLen As Integer, ByVal argDblLen As Integer, ByVal argLngLen As Integer,
                    ByVal ifoFile As String, ByVal message As String, ByVal intArgs() As Integer, ByVal dblArgs() As Double, ByVal lngArgs() As Integer,
                    ByRef retVal As Integer, ByVal statusFile As String, ByVal answerFile As String, ByVal stopFile As String)
    Function isRunning() As Boolean
    Function getResult() As Integer
    Sub setResultValues(ByVal intArgs() As Integer, ByVal dblArgs() As Double, ByVal lngArgs() As Integer)
    Function ds_write_to_binary_file(ByVal sheet As Integer, ByVal file As String) As Integer
    Function getServerHwnd() As IntPtr
End Interface

Public Class vmsNodeRun
    Implements _vmsNodeRun

    Private Shared ReadOnly sheets As New Dictionary(Of Integer, VdtTable)
    Private m_thread As Thread
    Private m_result As Integer = -1
    Private m_sheets As Integer() = {0, 0}

    Public Sub startRuning(ByVal funcName As String, ByVal dllPath As String, ByVal argIntLen As Integer, ByVal argDblLen As Integer, ByVal argLngLen As Integer,
                           ByVal ifoFile As String, ByVal message As String, ByVal intArgs() As Integer, ByVal dblArgs() As Double, ByVal lngArgs() As Integer,
                           ByRef retVal As Integer, ByVal statusFile As String, ByVal answerFile As String, ByVal stopFile As String) Implements _vmsNodeRun.startRuning
        If funcName <> "kmeans" Then Throw New EntryPointNotFoundException(funcName & " is not in " & dllPath)
        Dim library As Reflection.Assembly = Reflection.Assembly.LoadFrom(dllPath)
        IO.File.Delete(statusFile & ".finished")
        m_result = -1
        m_thread = New Thread(Sub()
                                  Dim job As Object = Activator.CreateInstance(library.GetType("KMeansDLL.KMeansDLL", True), ifoFile, statusFile, stopFile)
                                  m_result = job.run()
                                  If m_result = 0 Then m_sheets = New Integer() {addSheet(job.result), addSheet(job.clusterInfo)}
                                  IO.File.WriteAllText(statusFile & ".finished", m_result.ToString())
                              End Sub)
        m_thread.Start()
        retVal = 0
    End Sub

    Private Shared Function addSheet(ByVal table As VdtTable) As Integer
        SyncLock sheets
            sheets.Add(sheets.Count + 1, table)
            Return sheets.Count
        End SyncLock
    End Function

    Public Function isRunning() As Boolean Implements _vmsNodeRun.isRunning
        Return m_thread IsNot Nothing AndAlso m_thread.IsAlive
    End Function

    ''' <summary>0 when the function succeeded.</summary>
    Public Function getResult() As Integer Implements _vmsNodeRun.getResult
        Return m_result
    End Function

    ''' <summary>lngArgs(0): the result sheet, lngArgs(1): the cluster-info sheet.</summary>
    Public Sub setResultValues(ByVal intArgs() As Integer, ByVal dblArgs() As Double, ByVal lngArgs() As Integer) Implements _vmsNodeRun.setResultValues
        lngArgs(0) = m_sheets(0)
        lngArgs(1) = m_sheets(1)
    End Sub

    Public Function ds_write_to_binary_file(ByVal sheet As Integer, ByVal file As String) As Integer Implements _vmsNodeRun.ds_write_to_binary_file
        sheets(sheet).Write(file)
        Return 0
    End Function

    ''' <summary>The run server is this process: its window handle stands for its process id.</summary>
    Public Function getServerHwnd() As IntPtr Implements _vmsNodeRun.getServerHwnd
        Return New IntPtr(Process.GetCurrentProcess().Id)
    End Function
End Class
