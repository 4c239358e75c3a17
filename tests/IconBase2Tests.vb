' Exercises DataGridViewColSelect and ComboBoxColSelect against small tables held by TestHost.
' initialize with a column filter decides which columns are offered, and returns False when none
' pass. A combo linked to a grid unchecks, greys and locks the grid row of its chosen column.
' writeIfo and readIfo store and restore selections through the host by column name, and each test
' puts its pickers on a Form before initializing them.
Imports IconBase2

''' <summary>The column pickers, through the stand-in host.</summary>
Public Class IconBase2Tests
    ''' <summary>
    ''' name is quoted text, age holds integers and score holds reals, so a numeric filter keeps age
    ''' and score and a string filter keeps only name.
    ''' </summary>
    Private Const Table As String = "name,age,score" & vbLf & """a"",1,1.5" & vbLf & """b"",2,2.5" & vbLf

    Private Shared Function Names(ByVal grid As DataGridViewColSelect) As String()
        ' Grid column 1 holds each offered column's name.
        Return Enumerable.Range(0, grid.RowCount).Select(Function(i) grid(1, i).Value.ToString()).ToArray()
    End Function

    <Fact>
    Public Sub ColumnPickersOfferOnlyColumnsPassingTheirFilter()
        Dim t As New TestHost(Table)
        Dim grid As New DataGridViewColSelect, all As New DataGridViewColSelect, combo As New ComboBoxColSelect
        Dim form As New Form
        form.Controls.AddRange({grid, all, combo})
        Assert.True(grid.initialize(t.Host, 0, VAPCommon.VAPColFilter.acfNumeric))
        Assert.Equal({"age", "score"}, Names(grid))
        Assert.True(all.initialize(t.Host, 0, VAPCommon.VAPColFilter.acfAllLabel))
        Assert.Equal({"name", "age", "score"}, Names(all))
        Assert.True(combo.initialize(t.Host, 0, VAPCommon.VAPColFilter.acfString, True))
        ' Passing True puts a なし entry ahead of the columns; index 1 is then name, and its id 1
        ' shows that ids count columns from 1.
        Assert.Equal({"なし", "name"}, combo.Items.Cast(Of String))
        combo.SelectedIndex = 1
        Assert.Equal(1, combo.selectedColID())
        ' No string column: nothing to offer.
        Dim numericOnly As New TestHost("age" & vbLf & "1" & vbLf)
        ' initialize returns False when no column passes the filter.
        Assert.False(New ComboBoxColSelect().initialize(numericOnly.Host, 0, VAPCommon.VAPColFilter.acfString))
    End Sub

    <Fact>
    Public Sub ComboLinkedToGridGreysUnchecksAndLocksItsRow()
        Dim t As New TestHost(Table)
        Dim grid As New DataGridViewColSelect, combo As New ComboBoxColSelect
        Dim form As New Form
        form.Controls.AddRange({grid, combo})
        grid.initialize(t.Host, 0, VAPCommon.VAPColFilter.acfNumeric)
        TestHost.Check(grid, "age", "score")
        ' Linked without a なし entry, the combo starts on age, so grid row 0 loses its check, turns
        ' grey, and its column 3 cell becomes read-only.
        combo.initialize(t.Host, 0, VAPCommon.VAPColFilter.acfNumeric, False, grid)
        Assert.Equal({False, True}, {grid.checked(0), grid.checked(1)})
        Assert.Equal(Color.LightGray, grid.Rows(0).DefaultCellStyle.BackColor)
        Assert.True(grid(3, 0).ReadOnly)
        ' Choosing score frees row 0 again, white and editable, but does not restore its check;
        ' row 1 is now unchecked, grey and locked.
        combo.SelectedIndex = 1
        Assert.Equal({False, False}, {grid.checked(0), grid.checked(1)})
        Assert.Equal({Color.White, Color.LightGray}, {grid.Rows(0).DefaultCellStyle.BackColor, grid.Rows(1).DefaultCellStyle.BackColor})
        Assert.Equal({False, True}, {grid(3, 0).ReadOnly, grid(3, 1).ReadOnly})
    End Sub

    <Fact>
    Public Sub WriteIfoThenReadIfoRestoresASelectionAndAMissingNameRestoresNothing()
        Dim t As New TestHost(Table)
        Dim grid As New DataGridViewColSelect, combo As New ComboBoxColSelect
        Dim form As New Form
        form.Controls.AddRange({grid, combo})
        grid.initialize(t.Host, 0, VAPCommon.VAPColFilter.acfAllLabel)
        combo.initialize(t.Host, 0, VAPCommon.VAPColFilter.acfAllLabel, True)
        TestHost.Check(grid, "name", "score")
        ' With the なし entry first, index 2 is age.
        combo.SelectedIndex = 2
        Assert.True(grid.writeIfo(t.Host, "cols"))
        Assert.True(combo.writeIfo(t.Host, "col"))

        ' Clearing both pickers first lets the asserts below show only what readIfo restored.
        TestHost.Check(grid)
        combo.SelectedIndex = 0
        Assert.True(grid.readIfo(t.Host, "cols"))
        Assert.True(combo.readIfo(t.Host, "col"))
        Assert.Equal({True, False, True}, {grid.checked(0), grid.checked(1), grid.checked(2)})
        Assert.Equal("age", combo.Text)

        ' An unknown name under cols2 makes the whole grid read fail and leaves every row
        ' unchecked, rather than restoring the names that still exist.
        t.Settings("cols2", "gone")
        Assert.False(grid.readIfo(t.Host, "cols"))
        Assert.Equal({False, False, False}, {grid.checked(0), grid.checked(1), grid.checked(2)})
        t.Settings("col", "gone")
        Assert.False(combo.readIfo(t.Host, "col"))
        ' A failed combo read keeps index 0.
        Assert.Equal(0, combo.SelectedIndex)

        ' A saved name that begins an earlier column's name still restores its own column.
        Dim prefixed As New TestHost("score2,score" & vbLf & "1,2" & vbLf)
        Dim other As New ComboBoxColSelect
        form.Controls.Add(other)
        other.initialize(prefixed.Host, 0, VAPCommon.VAPColFilter.acfAllLabel)
        prefixed.Settings("col", "score")
        Assert.True(other.readIfo(prefixed.Host, "col"))
        Assert.Equal("score", other.Text)
    End Sub
End Class
