' Stand-in for the host object that the host program hands to a node (the host is not to be had
' here). It implements the members listed in shared/HOST.md for one node with key 1 in a work folder:
' settings in vdmNode1.ifo (code page 932, key=value lines), input tables given as CSV files, output
' tables vdmNode1.<output name>.vdt after the names declared last, messages printed to the console.
Imports System.IO
Imports System.Text
Imports VMSDLLNode

Public Class HostObject
    Private ReadOnly m_workDir As String
    Private ReadOnly m_tables As String()
    Private m_inputNames As String() = {}
    Private m_outputNames As String() = {}
    Private m_helpContext As String = ""
    Private m_tempCount As Integer = 0

    Public Property runisOK As Boolean

    Public Sub New(ByVal workDir As String, ByVal tables As String())
        m_workDir = Path.GetFullPath(workDir)
        m_tables = tables.Select(Function(t) Path.GetFullPath(t)).ToArray()
        Directory.CreateDirectory(systemTemp())
        Directory.CreateDirectory(SystemUserRoot)
    End Sub

    Public ReadOnly Property OutputNames As String()
        Get
            Return m_outputNames
        End Get
    End Property

    Public Sub printMsgToVMS(ByVal msg As Object)
        Console.WriteLine(msg)
    End Sub

    Public Sub showHelp(ByVal hwnd As Integer)
        Console.WriteLine("help: context " & m_helpContext)
    End Sub

    ' ---- ports ----
    Public Sub setIOInfo(ByVal nIn As Integer, ByVal inNames As String(), ByVal inChangeable As Boolean, ByVal nOut As Integer, ByVal outNames As String(), ByVal outChangeable As Boolean,
                         ByVal iconName As String, ByVal helpContext As String)
        m_helpContext = helpContext
        setIOInfoS(nIn, inNames, inChangeable, nOut, outNames, outChangeable)
    End Sub

    Public Sub setIOInfo_v2(ByVal nIn As Integer, ByVal inNames As String(), ByVal inChangeable As Boolean, ByVal nOut As Integer, ByVal outNames As String(), ByVal outChangeable As Boolean,
                            ByVal iconName As String, ByVal helpContext As String, ByVal helpFile As String)
        setIOInfo(nIn, inNames, inChangeable, nOut, outNames, outChangeable, iconName, helpContext & " in " & helpFile)
    End Sub

    Public Sub setIOInfoS(ByVal nIn As Integer, ByVal inNames As String(), ByVal inChangeable As Boolean, ByVal nOut As Integer, ByVal outNames As String(), ByVal outChangeable As Boolean)
        doAddonChangeInput(getMyIconKey(), nIn, inNames)
        doAddonChangeOutput(getMyIconKey(), nOut, outNames)
    End Sub

    Public Sub doAddonChangeInput(ByVal key As Short, ByVal n As Integer, ByVal names As String())
        m_inputNames = names.Take(n).ToArray()
        Console.WriteLine("inputs: " & String.Join(", ", m_inputNames))
    End Sub

    Public Sub doAddonChangeOutput(ByVal key As Short, ByVal n As Integer, ByVal names As String())
        m_outputNames = names.Take(n).ToArray()
        Console.WriteLine("outputs: " & String.Join(", ", m_outputNames))
    End Sub

    ' ---- files ----
    Public Function getMyIconKey() As Short
        Return 1
    End Function

    Public Function getMyCaption(ByVal key As Short, ByVal flag As Boolean) As String
        Return "vdmNode" & key
    End Function

    Public Function getMyInfoFile() As String
        Return Path.Combine(m_workDir, "vdmNode" & getMyIconKey() & ".ifo")
    End Function

    ''' <summary>A slot past the declared outputs has an empty name.</summary>
    Public Function getOutputVdtFile(ByVal i As Integer) As String
        Return Path.Combine(m_workDir, "vdmNode" & getMyIconKey() & "." & If(i < m_outputNames.Length, m_outputNames(i), "") & ".vdt")
    End Function

    Public Function getInputVdtFile(ByVal i As Integer) As String
        Return If(i < m_tables.Length, m_tables(i), "")
    End Function

    Public Function getInputFilePath(ByVal i As Integer) As String
        Return getInputVdtFile(i)
    End Function

    Public Function getInputDsp(ByVal i As Integer) As Integer
        Return i
    End Function

    Public Function getOneTempFile() As String
        m_tempCount += 1
        Return Path.Combine(systemTemp(), "tmp" & m_tempCount & ".tmp")
    End Function

    Public Function systemTemp() As String
        Return Path.Combine(m_workDir, "temp")
    End Function

    ''' <summary>The host's program folder.</summary>
    Public Function SystemCmd() As String
        Return AppDomain.CurrentDomain.BaseDirectory
    End Function

    Public ReadOnly Property SystemUserRoot As String
        Get
            Return Path.Combine(m_workDir, "user")
        End Get
    End Property

    Public ReadOnly Property systemIcon As String
        Get
            Return Path.Combine(SystemCmd(), "icon")
        End Get
    End Property

    Public ReadOnly Property calledFromSysProc As Boolean
        Get
            Return False
        End Get
    End Property

    ' ---- tables ----
    ''' <summary>The input table's row and column counts, column names and types (1 string, 2 integer, 3 real).</summary>
    Public Function getDataSheetInfo(ByVal tableNo As Integer, ByRef nRow As Integer, ByRef nCol As Integer, ByRef colNames As String(), ByRef colTypes As Short()) As Boolean
        If getInputVdtFile(tableNo) = "" Then Return False
        Dim table As VdtTable = VdtTable.Read(getInputVdtFile(tableNo))
        nRow = table.Rows.Count
        nCol = table.Names.Length
        colNames = table.Names
        colTypes = Enumerable.Range(0, nCol).Select(Function(c) table.ColumnType(c)).ToArray()
        Return True
    End Function

    ''' <summary>The first nRow values of column col of a table file.</summary>
    Public Function getColStrInfo(ByVal tableFile As String, ByVal col As Integer, ByVal nRow As Integer, ByRef values As String()) As Boolean
        values = VdtTable.Read(tableFile).Rows.Take(nRow).Select(Function(r) r(col)).ToArray()
        Return True
    End Function

    ' ---- settings ----
    Private Function readSettings() As List(Of KeyValuePair(Of String, String))
        Dim settings As New List(Of KeyValuePair(Of String, String))
        If File.Exists(getMyInfoFile()) Then
            For Each line As String In File.ReadAllLines(getMyInfoFile(), Encoding.GetEncoding(932))
                Dim pos As Integer = line.IndexOf("="c)
                If pos > 0 Then settings.Add(New KeyValuePair(Of String, String)(line.Substring(0, pos), line.Substring(pos + 1)))
            Next
        End If
        Return settings
    End Function

    Public Function writeInfoMsg(ByVal key As String, ByVal value As String) As Boolean
        Dim settings = readSettings().Where(Function(s) s.Key <> key).Select(Function(s) s.Key & "=" & s.Value).ToList()
        settings.Add(key & "=" & value)
        File.WriteAllLines(getMyInfoFile(), settings, Encoding.GetEncoding(932))
        Return True
    End Function

    ''' <summary>Each writeInfoMsg is saved at once: nothing is left to close.</summary>
    Public Function writeInfoMsgClose(ByVal n As Integer, ByVal extra As String()) As Boolean
        Return True
    End Function

    Public Function readInfoMsg(ByVal key As String, ByRef value As String) As Boolean
        For Each s In readSettings()
            If s.Key = key Then
                value = s.Value
                Return True
            End If
        Next
        Return False
    End Function

    ' ---- flow ----
    Public Sub forgetVdmNodeResult(ByVal key As Short)
        For i As Integer = 0 To m_outputNames.Length - 1
            If File.Exists(getOutputVdtFile(i)) Then File.Delete(getOutputVdtFile(i))
        Next
    End Sub

    Public Function getVmsPrjFlow(ByVal key As Short) As Object
        Return New PrjFlow(Me)
    End Function

    ''' <summary>The connected inputs: their count, table files and names (comma separated).</summary>
    Public Sub getAddonCurrentInfo(ByRef key As Short, ByRef nTables As Short, ByRef tableFiles As String(), ByRef names As String)
        key = getMyIconKey()
        ' One entry a declared input port: the table given for it, or Nothing where none is.
        nTables = CShort(m_inputNames.Length)
        tableFiles = Enumerable.Range(0, nTables).Select(Function(i) If(i < m_tables.Length, m_tables(i), Nothing)).ToArray()
        names = String.Join(",", m_inputNames)
    End Sub

    Public Function getMyRealInputTableNum(ByVal key As Short) As Short
        Return CShort(m_tables.Length)
    End Function

    ''' <summary>A lone node: no parents.</summary>
    Public Function getMyParentIconKey(ByVal key As Short, ByRef n As Short, ByRef keys As Short()) As Boolean
        n = 0
        keys = New Short() {}
        Return True
    End Function

    Public Sub runIfNecessary(ByVal key As Short)
    End Sub

    Public Function getDllRunNode() As vmsNodeRun
        Return New vmsNodeRun()
    End Function

    Public Sub setRunInfo(ByVal mode As Integer, ByVal inputFiles As String(), ByVal sheetMaxNum As Integer(), ByVal nOutput As Integer, ByVal outputFiles As String(), ByVal lngArgs As Integer(), ByVal ifoFile As String)
        Console.WriteLine("run info: " & String.Join(", ", outputFiles.Take(nOutput)))
    End Sub
End Class

''' <summary>The flow object of getVmsPrjFlow.</summary>
Public Class PrjFlow
    Private ReadOnly m_host As HostObject

    Public Sub New(ByVal host As HostObject)
        m_host = host
    End Sub

    Public Sub hasresult(ByVal key As Short, ByVal flag As Boolean, ByVal msg As String)
        Console.WriteLine("has result: " & flag)
    End Sub

    Public Sub doAddonChangeInput(ByVal key As Short, ByVal n As Integer, ByVal names As String())
        m_host.doAddonChangeInput(key, n, names)
    End Sub

    Public Sub mnuIconIOMatching()
        Console.WriteLine("IO matching: the connected tables are taken in order")
    End Sub
End Class
