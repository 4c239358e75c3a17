' Helpers shared by the analysis nodes: matching column types to a filter, turning text into R
' string literals, and building the node's work folder and output file paths. Both paths come from
' late-bound calls on the host object.
Imports System
Imports System.IO

''' <summary>
''' 解析ノード共通の定義と関数。
''' </summary>
Public Module VAPCommon

    ''' <summary>
    ''' 列フィルタ。列型は 1:文字列，2:整数，3:実数。
    ''' </summary>
    Public Enum VAPColFilter
        acfAllLabel
        acfString
        acfNumeric
    End Enum

    ''' <summary>
    ''' 列型がフィルタを通るか否か。
    ''' </summary>
    Public Function filterVAPCol(ByVal colType As Short, ByVal filter As VAPColFilter) As Boolean
        Select Case filter
            Case VAPColFilter.acfAllLabel
                Return True
            Case VAPColFilter.acfString
                Return colType = 1
            Case Else
                ' acfNumeric, and any other filter value, accepts integer (2) and real (3)
                ' columns.
                Return colType = 2 Or colType = 3
        End Select
    End Function

    ''' <summary>
    ''' R の文字列リテラルにする。
    ''' </summary>
    Public Function quote(ByVal s As String) As String
        ' Backslashes are doubled first, so the backslashes added before quotes are not doubled
        ' again. For example, a\"b becomes "a\\\"b".
        Return """" & s.Replace("\", "\\").Replace("""", "\""") & """"
    End Function

    ''' <summary>
    ''' ノードの情報ファイルのあるフォルダ。
    ''' </summary>
    Public Function getWorkDir(ByVal vmsObj As Object) As String
        ' The work folder is the folder that holds the host's info file.
        Return Path.GetDirectoryName(vmsObj.getMyInfoFile().ToString())
    End Function

    ''' <summary>
    ''' 出力名ごとの出力ファイル vdmNode&lt;key&gt;.&lt;name&gt;.vdt のパス。
    ''' </summary>
    Public Function getOutputFilePath(ByVal vmsObj As Object, ByVal names() As String) As String()
        Dim dir As String = getWorkDir(vmsObj)
        Dim key As String = vmsObj.getMyIconKey().ToString()
        Dim paths(names.Length - 1) As String
        For i As Integer = 0 To names.Length - 1
            ' For example, key 3 and the name result give vdmNode3.result.vdt in the work folder.
            paths(i) = Path.Combine(dir, "vdmNode" & key & "." & names(i) & ".vdt")
        Next
        Return paths
    End Function

End Module
