Imports System
Imports System.Drawing
Imports System.Windows.Forms


''' <summary>
''' 列選択コンボボックス・クラス
''' </summary>
Public Class ComboBoxColSelect
    Inherits ComboBox

    ''' <summary>
    ''' Optional linked checklist grid; when set, the grid row whose name matches the selected item
    ''' is greyed, unchecked and locked.
    ''' </summary>
    Private dgv As DataGridViewColSelect ' 無くても良いが。
    ''' <summary>
    ''' Set after the first Invalidated pass, so the grid styling runs once on the first repaint and
    ''' afterwards only on selection changes.
    ''' </summary>
    Private painted As Boolean

    Public Sub New()
        Me.dgv = Nothing
        Me.painted = False
    End Sub

    ''' <summary>
    ''' 初期化
    ''' </summary>
    ''' <param name="vmsobj">VMS interface object</param>
    ''' <param name="tableID">対象テーブル ID</param>
    ''' <param name="filter">列フィルタ</param>
    ''' <param name="addNone">最初に「なし」の項目を追加するか否か</param>
    ''' <param name="_dgv">関連付ける列選択データグリッド・</param>
    ''' <returns>成否</returns>
    Public Function initialize(ByRef vmsobj As Object, _
                               ByVal tableID As Integer, _
                               ByVal filter As VAPCommon.VAPColFilter, _
                               Optional ByVal addNone As Boolean = False, _
                               Optional ByRef _dgv As DataGridViewColSelect = Nothing) As Boolean

        Dim colNames() As String, i As Integer
        Dim colTypes() As Short, typeStr As String
        Dim rowCount As Integer, colCount As Integer

        colNames = New String() {}
        colTypes = New Short() {}
        typeStr = ""

        ' getDataSheetInfo fills rowCount, colCount and the parallel colNames and colTypes
        ' arrays by reference; the loop below treats colCount as the length of both arrays.
        If Not vmsobj.getDataSheetInfo(tableID, rowCount, colCount, colNames, colTypes) Then
            vmsobj.printMsgToVMS("入力テーブルが読み込めませんでした。")
            Return False
        End If

        ' DropDownList stops free text, so Text is always an item name, which is what writeIfo
        ' saves and readIfo searches for.
        DropDownStyle = ComboBoxStyle.DropDownList
        dgv = _dgv

        Items.Clear()
        ' Tag holds a list parallel to Items giving each item's 1-based column ID, with 0 for the
        ' none entry; e.g. with addNone and only the first and third table columns passing the
        ' filter, Items are none, first, third and Tag is 0, 1, 3.
        Tag = New List(Of Integer)

        If addNone Then
            Items.Add("なし")
            Tag.add(0)
        End If

        For i = 0 To colCount - 1

            If filterVAPCol(colTypes(i), filter) Then
                Items.Add(colNames(i))
                Tag.add(i + 1)
            End If

        Next i

        ' With no column passing the filter and addNone off, the list stays empty and False is
        ' returned without setting SelectedIndex.
        If Items.Count < 1 Then Return False

        ' Setting SelectedIndex raises SelectedIndexChanged, which restyles the linked grid.
        SelectedIndex = 0

        Return True

    End Function

    ''' <summary>
    ''' コンボボックス情報保存
    ''' </summary>
    ''' <param name="vmsObj">VBMS インターフェース・オブジェクト</param>
    ''' <param name="prefix">キーワード接頭辞</param>
    ''' <returns>成否</returns>
    Public Function writeIfo(ByRef vmsObj As Object, ByVal prefix As String) As Boolean

        ' The displayed name is saved, not the column ID, so restoring depends on the same name
        ' being present in the table.
        If Not vmsObj.writeInfoMsg(prefix, Me.Text) Then Return False

        Return True

    End Function

    ''' <summary>
    ''' コンボボックス情報読み込み
    ''' </summary>
    ''' <param name="vmsObj">VBMS インターフェース・オブジェクト</param>
    ''' <param name="prefix">キーワード接頭辞</param>
    ''' <returns>成否</returns>
    Public Function readIfo(ByRef vmsObj As Object, ByVal prefix As String) As Boolean
        Dim str As String = "", idx As Integer

        If Not vmsObj.readInfoMsg(prefix, str) Then Return False

        ' FindStringExact matches the first item equal to the saved text, ignoring case; e.g.
        ' saved Age selects Age even if Age2 is listed before it.
        idx = FindStringExact(str)
        If idx >= 0 Then
            SelectedIndex = idx
        Else
            ' An unmatched name falls back to the first item, which is the none entry when addNone
            ' was set, and reports False.
            SelectedIndex = 0
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' 現在選択している項目 ID を返す。
    ''' </summary>
    ''' <returns>項目 ID</returns>
    Public Function selectedColID() As Integer

        ' Maps the selected position through the Tag list to the 1-based column ID, or 0 for the
        ' none entry; an item must be selected.
        Return CInt(Tag(SelectedIndex))

    End Function

    ''' <summary>
    ''' 列選択データグリッドの編集可能属性を設定する。
    ''' </summary>
    Private Sub changeDgvEnable()
        Dim i As Integer
        Dim editName As String

        If dgv Is Nothing Then Exit Sub
        ' Column 3 is the grid's select checkbox column; it is unlocked as a whole here and then
        ' locked per cell for the matching row.
        dgv.Columns(3).ReadOnly = False

        editName = SelectedItem.ToString()
        dgv.RowsDefaultCellStyle.BackColor = Color.White

        For i = 0 To dgv.RowCount - 1
            ' Rows are matched by the name in column 1, not by ID, so the column chosen in this
            ' combo cannot also be checked in the grid.
            If dgv(1, i).Value = editName Then
                dgv.Rows(i).DefaultCellStyle.BackColor = Color.LightGray
                dgv(3, i).Value = False
                dgv(3, i).ReadOnly = True
            Else
                dgv.Rows(i).DefaultCellStyle.BackColor = Color.White
                dgv(3, i).ReadOnly = False
            End If
        Next

    End Sub

    ''' <summary>
    ''' 再描画されたら、編集可能表示属性を設定する。
    ''' </summary>
    Private Sub ComboBoxColSelect_Invalidated(ByVal sender As System.Object, ByVal e As System.Windows.Forms.InvalidateEventArgs) Handles Me.Invalidated

        ' 再描画を何回も行わないよう調整
        If painted Then Exit Sub

        ' The first repaint applies the grid styling to the rows the grid holds once the dialog is
        ' shown; painted then stops later repaints from repeating it.
        changeDgvEnable()
        painted = True

    End Sub

    ''' <summary>
    ''' 選択項目が変わったら、編集可能表示属性を設定する。
    ''' </summary>
    Private Sub ComboBoxColSelect_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SelectedIndexChanged

        ' Any selection change, whether from the user or from initialize or readIfo setting
        ' SelectedIndex, restyles the linked grid.
        changeDgvEnable()

    End Sub

End Class
