''' <summary>
''' R スクリプト画面の R セッション。画面が開いている間 R を起動したままにし，R の出力とエラーを
''' メッセージボックスに表示する。
''' </summary>
Public Class clsRInterfaceForScript
    Inherits clsRInterface

    ''' <summary>
    ''' The box that receives R's output, because the printMessage override writes here and not to
    ''' the host.
    ''' </summary>
    Private m_messageBox As RichTextBox

    Public Sub New(ByVal vmsObj As Object, ByVal messageBox As RichTextBox)
        MyBase.New(vmsObj)
        m_messageBox = messageBox
    End Sub

    ''' <summary>
    ''' R を再起動する。
    ''' </summary>
    Public Function restartR() As Boolean
        stopRProcess()
        Return startRProcess()
    End Function

    ''' <summary>
    ''' 構文だけを調べ，何も実行しない。
    ''' </summary>
    Public Function parseRCommand(ByVal text As String) As Boolean
        Return sendRequest(text, ".vap.parse({0})")
    End Function

    ''' <summary>
    ''' コマンドを実行し，コマンドと出力をメッセージボックスに表示する。
    ''' </summary>
    Public Sub execRCommand(ByVal text As String)
        ' Passing TRUE as echo makes source print each command before its output, so the box shows
        ' both.
        sendRequest(text, ".vap.run({0}, TRUE)")
    End Sub

    ''' <summary>
    ''' メッセージをメッセージボックスとホストに表示する。
    ''' </summary>
    Public Sub printMessageToVAP(ByVal msg As String)
        ' printMessage is overridden and does not call the base version, so the host gets the
        ' message only through the next line.
        printMessage(msg)
        m_vmsObj.printMsgToVMS(msg)
    End Sub

    Protected Overrides Sub printMessage(ByVal msg As String)
        ' sendRequest trims trailing line breaks from R's output, so a line break is added here to
        ' keep messages on separate lines.
        m_messageBox.AppendText(msg & vbLf)
        m_messageBox.ScrollToCaret()
    End Sub

End Class
