Imports System
Imports System.Windows.Forms

''' <summary>
''' キャンセルボタンクラス。
''' </summary>
Public Class ButtonCancel
    Inherits Button

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click
        Dim f As VAPForm

        ' The top-level control is converted to VAPForm, so this button must sit on a VAPForm;
        ' Hide leaves isCancelled readable afterwards.
        f = TopLevelControl
        f.isCancelled = True
        f.Hide()
    End Sub
End Class
