Imports System
Imports System.Windows.Forms

''' <summary>
''' 解析ノードのダイアログの基底フォーム。
''' VAPStart creates it, loadObject keeps the host object and the table names, and the node forms
''' override checkParameter, run and predict.
''' </summary>
Public Class VAPForm
    Inherits Form

    ''' <summary>
    ''' Host object, called late-bound by the node forms and by ButtonHelp.
    ''' </summary>
    Protected Friend m_vmsObj As Object
    Protected m_inputTableNames As String()
    Protected m_outputTableNames As String()
    ''' <summary>
    ''' Set by ButtonOK and ButtonCancel, read by VAPStart after the dialog closes.
    ''' </summary>
    Public isCancelled As Boolean = False

    ''' <summary>
    ''' ホストオブジェクトと入出力テーブル名を保持する。
    ''' </summary>
    Public Overridable Function loadObject(ByRef vmsObj As Object, ByVal inputTableNames() As String, ByVal outputTableNames() As String) As Boolean
        m_vmsObj = vmsObj
        m_inputTableNames = inputTableNames
        m_outputTableNames = outputTableNames
        Return True
    End Function

    ''' <summary>
    ''' パラメータチェック。OK ボタンはこれが True のときだけダイアログを閉じる。
    ''' </summary>
    Public Overridable Function checkParameter() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' 実行。
    ''' </summary>
    Public Overridable Function run() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' 保存済みモデルによる予測。
    ''' </summary>
    Public Overridable Function predict(ByVal modelPath As String) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' フォームのキャプションをタイトルにしたメッセージボックス。
    ''' </summary>
    Protected Sub titledMsgBox(ByVal msg As String)
        MessageBox.Show(msg, Text)
    End Sub

End Class
