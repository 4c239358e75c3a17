Imports System
Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms


''' <summary>
''' 列選択データグリッド・クラス
''' </summary>
Public Class DataGridViewColSelect
    Inherits DataGridView

    ''' <summary>
    ''' Set on the first Invalidated event, so column widths are auto-sized only once and later user
    ''' resizing is left alone.
    ''' </summary>
    Protected isShown As Boolean

    Public Sub New()

        Me.isShown = False

    End Sub

    ''' <summary>
    ''' 初期化
    ''' </summary>
    ''' <param name="vmsObj">VMS interface object</param>
    ''' <param name="tableID">対象テーブル ID</param>
    ''' <param name="filter">列フィルタ</param>
    ''' <param name="colNames">列選択テーブルの列名称[0:列 ID，1:列名称，2:列型，3:選択]</param>
    ''' <returns>成否</returns>
    Public Function initialize(ByRef vmsObj As Object, _
                               ByVal tableID As Integer, _
                               ByVal filter As VAPCommon.VAPColFilter, _
                               Optional ByVal colNames() As String = Nothing) As Boolean

        Dim cols() As String = {}
        Dim typs() As Short = {}
        Dim str As String = ""

        Dim colCount As Integer
        Dim rowCount As Integer
        Dim dtable As New DataTable
        Dim drow As DataRow

        Dim i As Integer

        ' Fills cols and typs by reference; colCount is used as the length of both arrays.
        If Not vmsObj.getDataSheetInfo(tableID, rowCount, colCount, cols, typs) Then
            vmsObj.printMsgToVMS("入力テーブルが読み込めませんでした。")
            Return False
        End If

        ' 列選択テーブルの設定
        If colNames Is Nothing Then
            ' Only the first four entries of a caller's array are used, and an array with fewer
            ' than four entries throws when the columns are added.
            colNames = New String() {"ID", "列名", "属性", "選択"}
        End If
        ' The column order is fixed because the rest of the class addresses cells by index, 1 for
        ' the name and 3 for the check state.
        dtable.Columns.Add(colNames(0), System.Type.GetType("System.Int32"))
        dtable.Columns.Add(colNames(1), System.Type.GetType("System.String"))
        dtable.Columns.Add(colNames(2), System.Type.GetType("System.String"))
        dtable.Columns.Add(colNames(3), System.Type.GetType("System.Boolean"))

        For i = 0 To colCount - 1
            If filterVAPCol(typs(i), filter) Then
                ' Type codes 1, 2 and 3 map to display labels; any other code that passes the
                ' filter returns False before the grid is touched, leaving it as before.
                Select Case typs(i)
                    Case 1
                        str = "文字列"
                    Case 2
                        str = "整数"
                    Case 3
                        str = "実数"
                    Case Else
                        vmsObj.printMsgToVMS("入力テーブルの列型が正しくありません。")
                        Return False
                End Select

                drow = dtable.NewRow
                ' The stored ID is the 1-based position in the source table, matching
                ' selectedColID in ComboBoxColSelect; e.g. the third table column gets ID 3 even
                ' when earlier columns were filtered out.
                drow(0) = i + 1
                drow(1) = cols(i)
                drow(2) = str
                drow(3) = False
                dtable.Rows.Add(drow)
            End If
        Next i

        ' データグリッドの外観設定
        Columns.Clear()
        ' Binding generates one grid column per table column, with the Boolean column shown as
        ' checkboxes; the first three are then locked so only the selection is editable.
        DataSource = dtable
        RowHeadersVisible = False
        ' Without the new-row placeholder, RowCount equals the number of filtered columns, so
        ' loops over RowCount see only real entries.
        AllowUserToAddRows = False
        Columns(0).ReadOnly = True
        Columns(1).ReadOnly = True
        Columns(2).ReadOnly = True
        DefaultCellStyle.BackColor = Color.White
        ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        Return True

    End Function

    ''' <summary>
    ''' Shift キーを押しながらクリックしたら、選択範囲に値をコピーする。
    ''' </summary>
    Private Sub DataGridViewColSelect_CellMouseDown(ByVal sender As System.Object, _
                                                    ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles MyBase.CellMouseDown

        ' The single selected cell is the anchor of the range, and the clicked cell's row is its
        ' other end.
        If SelectedCells.Count <> 1 Then Exit Sub

        Dim r1 As Integer = SelectedCells(0).RowIndex
        Dim c1 As Integer = SelectedCells(0).ColumnIndex
        Dim c2 As Integer = e.ColumnIndex
        Dim r2 As Integer
        Dim r3 As Integer

        ' Shift キーが押されている場合だけ処理。ヘッダ行 (-1) は対象外。
        If c1 <> c2 OrElse e.RowIndex < 0 OrElse (Control.ModifierKeys And Windows.Forms.Keys.Shift) <> Windows.Forms.Keys.Shift Then Exit Sub

        ' EditedFormattedValue picks up a checkbox toggled but not yet committed, so the anchor's
        ' displayed state is what gets copied.
        Dim value As Object = Me(c1, r1).EditedFormattedValue

        ' e.g. an anchor on row 5 and a Shift-click on row 2 give r3 = 2 and r2 = 5, so rows 2
        ' through 5 are set; r1 is then reused as the loop variable.
        r3 = Math.Min(r1, e.RowIndex)
        r2 = Math.Max(r1, e.RowIndex)

        ' 現在のセルの値を選択範囲すべてのセルにコピーする。
        For r1 = r3 To r2
            ' Read-only cells are skipped, so a row locked by ComboBoxColSelect stays unchecked.
            If Not Me(c1, r1).ReadOnly Then
                Me(c1, r1).Value = value
                Me(c1, r1).Selected = True
            End If
        Next

        ' 列選択データグリッドの再描画（ちらつき有り）
        Me.Enabled = False

        Me.Enabled = True

    End Sub

    ''' <summary>
    ''' 初回の再描画時に列幅を調整する。
    ''' </summary>
    Private Sub DataGridViewColSelect_Invalidated(ByVal sender As Object, _
                                                  ByVal e As System.Windows.Forms.InvalidateEventArgs) Handles MyBase.Invalidated

        ' 初回以外の再描画時は処理の必要無し。
        If Me.isShown Then Exit Sub

        ' 初回表示
        Me.isShown = True
        ' Sizing waits for the first paint, after the data has been bound, so widths fit the
        ' actual names and headers.
        adjustColWidth()

    End Sub

    ''' <summary>
    ''' Override 可能な列幅調整メソッド。
    ''' </summary>
    Public Overridable Sub adjustColWidth()

        AutoResizeColumns()

    End Sub

    ''' <summary>
    ''' 列選択解除
    ''' </summary>
    ''' <param name="i">コントロール ID</param>
    ''' <returns>成否</returns>
    Public Function uncheck(ByVal i As Integer) As Boolean

        ' i is a grid row position, not the column ID; an out-of-range row changes nothing and
        ' gives False.
        If 0 <= i And i < RowCount Then
            Me(3, i).Value = False
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' 列選択
    ''' </summary>
    ''' <param name="i">コントロール ID</param>
    ''' <returns>成否</returns>
    Public Function check(ByVal i As Integer) As Boolean

        If 0 <= i And i < RowCount Then
            Me(3, i).Value = True
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' 列選択反転
    ''' </summary>
    ''' <param name="i">コントロール ID</param>
    ''' <returns>成否</returns>
    Public Function reverse(ByVal i As Integer) As Boolean
        Dim val As Object

        If 0 <= i And i < RowCount Then
            val = Me(3, i).Value
            ' Flips the Boolean held in column 3; rows start as False from initialize.
            Me(3, i).Value = Not val
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' 列選択状態読み込み
    ''' </summary>
    ''' <param name="i">コントロール ID</param>
    ''' <returns>成否</returns>
    Public Function checked(ByVal i As Integer) As Boolean

        ' Unlike check, uncheck and reverse, this does no range test, so i must be a valid row.
        Return CBool(Me(3, i).Value)

    End Function

    ''' <summary>
    ''' 列選択リスト，列選択数を保存する。
    ''' </summary>
    ''' <param name="vmsObj">VBMS インターフェース・オブジェクト</param>
    ''' <param name="prefix">キーワード接頭辞</param>
    ''' <returns>成否</returns>
    Public Function writeIfo(ByRef vmsObj As Object, _
                             ByVal prefix As String) As Boolean
        Dim i As Integer
        Dim cnt As Integer = 0

        ' Checked names are numbered from 1 in row order; e.g. with rows B and D checked and
        ' prefix P, the keys are P1 = B and P2 = D, followed by P.数 = 2.
        For i = 0 To RowCount - 1
            If CBool(Me(3, i).Value) Then
                cnt += 1
                If Not vmsObj.writeInfoMsg(prefix & cnt.ToString(), Me(1, i).Value.ToString()) Then Return False
            End If
        Next

        ' The count is written last, and readIfo reads it first to know how many numbered keys to
        ' fetch.
        If Not vmsObj.writeInfoMsg(prefix & ".数", cnt.ToString()) Then Return False
        Return True

    End Function

    ''' <summary>
    ''' 初期化データ読み込み
    ''' </summary>
    ''' <param name="vmsObj">VBMS インターフェース・オブジェクト</param>
    ''' <param name="prefix">キーワード接頭辞</param>
    ''' <returns>成否</returns>
    Public Function readIfo(ByRef vmsObj As Object, _
                            ByVal prefix As String) As Boolean
        Dim str As String = ""
        Dim flag As Boolean
        Dim i, j As Integer
        Dim num As Integer

        ' All checks are cleared first, so only the saved names end up checked.
        For i = 0 To RowCount - 1
            uncheck(i)
        Next i

        If Not vmsObj.readInfoMsg(prefix & ".数", str) Then Return False
        ' The count read from settings decides how many numbered keys are fetched; a count of 0
        ' leaves every row unchecked.
        num = CInt(str)

        For j = 0 To num - 1
            If Not vmsObj.readInfoMsg(prefix & (j + 1).ToString, str) Then Return False

            flag = False
            For i = 0 To RowCount - 1
                ' Each saved name is matched exactly against column 1, and only the first matching
                ' row is checked.
                If str = Me(1, i).Value Then
                    Me(3, i).Value = True
                    flag = True
                    Exit For
                End If
            Next i
            ' A saved name missing from the current table fails the whole restore.
            If Not flag Then GoTo ERROR_RETURN
        Next j

        Return True

ERROR_RETURN:
        ' Checks set before the missing name are cleared, so this failure path leaves nothing
        ' checked; a readInfoMsg failure returns earlier and keeps the checks made so far.
        For i = 0 To RowCount - 1
            Me(3, i).Value = False
        Next i

        Return False

    End Function

End Class
