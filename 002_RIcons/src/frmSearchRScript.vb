' Search dialog tied to one AzukiControl. findNext looks for the typed word by ordinal comparison,
' first from the caret and then from the start of the text, and selects the match. The Next button
' and the Enter key, through AcceptButton, both call findNext. Closing by the user only hides the
' form, so the typed word is still there the next time it is shown.
Imports Sgry.Azuki.WinForms

''' <summary>
''' R スクリプトの検索画面 (Ctrl+F)。入力した文字列の次の出現箇所をスクリプト内で選択する。
''' 閉じても破棄せずに隠し，次の Ctrl+F で再表示する。
''' </summary>
Public Class frmSearchRScript
    Inherits Form

    Private m_editor As AzukiControl
    Private WithEvents TextBoxSearch As New TextBox
    Private WithEvents ButtonNext As New Button

    Public Sub New(ByVal editor As AzukiControl)
        m_editor = editor
        Text = "検索"
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        ClientSize = New Size(300, 36)
        TextBoxSearch.SetBounds(8, 8, 200, 20)
        ButtonNext.SetBounds(214, 6, 78, 24)
        ButtonNext.Text = "次を検索"
        Controls.Add(TextBoxSearch)
        Controls.Add(ButtonNext)
        AcceptButton = ButtonNext
    End Sub

    ''' <summary>
    ''' キャレットの後ろから探し，見つからなければ先頭から探す。見つかったら選択して True。
    ''' </summary>
    Public Function findNext() As Boolean
        Dim word As String = TextBoxSearch.Text
        If word = "" Then Return False
        ' Searching from the caret steps past a match that is already selected. For example, in
        ' "ab ab" with 0 to 2 selected, the caret is at 2 and the next match found is at 3.
        Dim pos As Integer = m_editor.Text.IndexOf(word, m_editor.CaretIndex, StringComparison.Ordinal)
        ' Wrapping to the start can find the current selection again when it is the only match.
        If pos < 0 Then pos = m_editor.Text.IndexOf(word, StringComparison.Ordinal)
        If pos < 0 Then
            System.Media.SystemSounds.Beep.Play()
            Return False
        End If
        ' The caret goes to the end of the match, so the next search starts after it.
        m_editor.SetSelection(pos, pos + word.Length)
        m_editor.ScrollToCaret()
        Return True
    End Function

    Private Sub ButtonNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonNext.Click
        findNext()
    End Sub

    Private Sub frmSearchRScript_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only a close by the user is turned into Hide. Other reasons, such as the owner closing,
        ' still close the form.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
    End Sub

End Class
