Imports System
Imports System.Windows.Forms

''' <summary>
''' OKボタンクラス。
''' </summary>
Public Class ButtonOK
    Inherits Button

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click
        Dim f As VAPForm

        f = TopLevelControl
        f.isCancelled = False
        ' isCancelled is cleared first, and the form hides only when checkParameter returns True,
        ' so a failed check keeps the dialog open.
        If f.checkParameter() Then
            f.Hide()
        End If
    End Sub
End Class
