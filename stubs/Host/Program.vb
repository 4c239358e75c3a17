' Stand-in for the host program (not to be had here): loads one node class, hands it a HostObject and
' drives it as the host does.
'   NodeHost.exe <class> <workdir> show|run [table.csv ...]
'   NodeHost.exe <class> <workdir> call <command> [table.csv ...]
Imports System.IO

Public Module Program
    <STAThread>
    Public Function Main(ByVal args As String()) As Integer
        If args.Length < 3 Then
            Console.WriteLine("usage: NodeHost.exe <class> <workdir> show|run [table.csv ...] | call <command> [table.csv ...]")
            Return 2
        End If
        Dim mode As String = args(2)
        Dim first As Integer = If(mode = "call", 4, 3)
        Directory.CreateDirectory(args(1))
        Dim host As New HostObject(args(1), args.Skip(first).ToArray())
        Dim node As Object = Activator.CreateInstance(Type.GetType(args(0) & ", " & args(0).Split("."c)(0), True))

        node.initSet(host)
        Dim loaded As Boolean = node.loadObject(host)
        Console.WriteLine("loadObject: " & loaded)
        If Not loaded Then Return 1
        Select Case mode
            Case "show"
                ' A node without a dialog runs.
                If node.GetType().GetMethod("show") Is Nothing Then node.run() Else node.show()
            Case "run"
                node.run()
            Case "call"
                Console.WriteLine("answer: " & node.callDotNetDLLMethod(New Object() {args(3)})(0).ToString())
        End Select
        Console.WriteLine("paramFormCancelIsPushed: " & node.paramFormCancelIsPushed())
        Console.WriteLine("runisOK: " & host.runisOK)
        For i As Integer = 0 To host.OutputNames.Length - 1
            Dim file As String = host.getOutputVdtFile(i)
            Console.WriteLine("output " & host.OutputNames(i) & ": " & file & If(System.IO.File.Exists(file), "", " (none)"))
            If System.IO.File.Exists(file) Then Console.Write(System.IO.File.ReadAllText(file))
        Next
        Return If(host.runisOK, 0, 1)
    End Function
End Module
