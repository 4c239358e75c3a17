Imports System
Imports System.Windows.Forms

''' <summary>
''' ヘルプボタンクラス。
''' </summary>
Public Class ButtonHelp
    Inherits Button

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click
        Dim f As VAPForm

        f = TopLevelControl
        ' Passes the top-level form's window handle, narrowed to a 32-bit integer by ToInt32, to
        ' showHelp on that form's m_vmsObj.
        f.m_vmsObj.showHelp(f.Handle.ToInt32)
    End Sub
End Class
