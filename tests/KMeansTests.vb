''' <summary>The k-means node, through KMeanspp and the stand-in host and run server.</summary>
Public Class KMeansTests
    ''' <summary>
    ''' One row per group, giving its x and y centre; the centres lie at least 10 apart.
    ''' </summary>
    Private Shared ReadOnly Centres As Double(,) = {{0, 0}, {10, 10}, {0, 10}}

    Private Shared Function Groups() As String
        ' The offsets sum to 0, so each group's mean is exactly its centre, and every point lies
        ' within 0.9 of it.
        Dim offsets As Double() = {-0.9, -0.4, 0, 0.5, 0.8}
        Dim rows As New List(Of String)
        For g As Integer = 0 To 2
            For i As Integer = 0 To 4
                ' y takes the offsets in reverse order, whose sum is also 0.
                rows.Add(String.Format(Globalization.CultureInfo.InvariantCulture, """g{0}"",{1},{2}", g, Centres(g, 0) + offsets(i), Centres(g, 1) + offsets(4 - i)))
            Next
        Next
        Return """group"",""x"",""y""" & vbLf & String.Join(vbLf, rows) & vbLf
    End Function

    <Fact>
    Public Sub SeparatedGroupsGetOneClusterEachWithTheirCentres()
        Dim t As New TestHost(Groups())
        t.Settings("input_vdt_file", "", "cluster_num", "3")
        Dim node As New KMeanspp.KMeanspp
        Assert.True(t.Load(node))
        ' callDotNetDLLMethod runs the named method and gives an array whose first element is the
        ' outcome, OK on success.
        Assert.Equal("OK", node.callDotNetDLLMethod(New Object() {"run"})(0))
        Assert.True(t.Host.runisOK)
        Dim result = t.Output("result")
        ' Column 3 holds the cluster label; Single throws unless all five rows of a group share
        ' one label, and three distinct labels mean no two groups merged.
        Dim clusters = result.Rows.GroupBy(Function(r) r(0)).Select(Function(g) g.Select(Function(r) r(3)).Distinct().Single()).ToArray()
        Assert.Equal(3, clusters.Distinct().Count())
        Dim info = t.Output("cluster info")
        Assert.Equal({"cluster", "size", "x", "y"}, info.Names)
        For g As Integer = 0 To 2
            ' Cluster labels are arbitrary, so each group's info row is found by the label its
            ' rows got.
            Dim row = info.Rows.Single(Function(r) r(0) = clusters(g))
            Assert.Equal("5", row(1))
            Assert.Equal(Centres(g, 0), Num(row(2)), 6)
            Assert.Equal(Centres(g, 1), Num(row(3)), 6)
        Next
        Assert.True(node.callDotNetDLLMethod(New Object() {"checkResultExits"})(0))
    End Sub

    <Fact>
    Public Sub MissingClusterCountFailsTheRun()
        Dim t As New TestHost(Groups())
        ' No cluster_num setting is written.
        t.Settings("input_vdt_file", "")
        Dim node As New KMeanspp.KMeanspp
        t.Load(node)
        Assert.False(node.run())
        Assert.False(t.Host.runisOK)
        Assert.Contains("Kmeans の実行に失敗しました。", t.Messages.ToString())
        Assert.False(node.callDotNetDLLMethod(New Object() {"checkResultExits"})(0))
    End Sub

    ''' <summary>A host whose program folder, the work folder, holds no KMeansDLL.dll.</summary>
    Private Class HostWithoutLibrary
        Inherits NodeHost.HostObject
        Private ReadOnly m_folder As String

        Public Sub New(ByVal workDir As String, ByVal tables As String())
            MyBase.New(workDir, tables)
            m_folder = workDir
        End Sub

        ''' <summary>
        ''' Shadows replaces SystemCmd only where the call is bound to this class, and here it
        ''' points the program folder at the work folder.
        ''' </summary>
        Public Shadows Function SystemCmd() As String
            Return m_folder
        End Function
    End Class

    <Fact>
    Public Sub MissingLibraryFailsTheRunInsteadOfWaiting()
        Dim t As New TestHost(Groups())
        Dim host As New HostWithoutLibrary(t.WorkDir, {t.Host.getInputVdtFile(0)})
        host.writeInfoMsg("input_vdt_file", "")
        host.writeInfoMsg("cluster_num", "3")
        Dim node As New KMeanspp.KMeanspp
        node.initSet(host)
        Assert.True(node.loadObject(host))
        ' The run goes on another task, so a run that waits on a missing library fails the test
        ' after 30 seconds instead of hanging it.
        Dim run = Task.Run(Function() node.run())
        Assert.True(run.Wait(30000))
        Assert.False(run.Result)
        Assert.False(host.runisOK)
        ' The failure message must name the library that was not found.
        Assert.Contains("KMeansDLL.dll", t.Messages.ToString())
    End Sub
End Class
