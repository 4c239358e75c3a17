' Stand-in for the Sgry.Azuki editor library (not served by any package registry): only the members
' that frmRScript, its designer and frmSearchRScript use. AzukiControl is a plain multi-line text
' editor built on TextBox; highlighting, drawing options and font settings are kept but not drawn.
Imports System.Drawing
Imports System.Windows.Forms

Public Enum DrawingOption
    None = 0
End Enum

Public Class FontInfo
    Public Property Name As String
    Public Property Size As Integer
    Public Property Style As FontStyle
End Class

Namespace Highlighter
    Public Interface IHighlighter
    End Interface

    Public Class Highlighters
        Private Class NamedHighlighter
            Implements IHighlighter
        End Class

        Public Shared ReadOnly Property R As IHighlighter = New NamedHighlighter()
    End Class
End Namespace

Namespace WinForms
    Public Class AzukiControl
        Inherits TextBox

        Public Sub New()
            Multiline = True
            AcceptsTab = True
            AcceptsReturn = True
            ScrollBars = ScrollBars.Both
            WordWrap = False
            HideSelection = False
            ContextMenu = Nothing
        End Sub

        Public Property Highlighter As Sgry.Azuki.Highlighter.IHighlighter
        Public Property DrawingOption As DrawingOption
        Public Property FirstVisibleLine As Integer
        Public Property FontInfo As FontInfo
        Public Property ScrollPos As Point
        Public Property ViewWidth As Integer

        Public Function GetSelectedText() As String
            Return SelectedText
        End Function

        ''' <summary>Caret position: the end of the selection.</summary>
        Public ReadOnly Property CaretIndex As Integer
            Get
                Return SelectionStart + SelectionLength
            End Get
        End Property

        ''' <summary>Selects from anchor to caret.</summary>
        Public Sub SetSelection(ByVal anchor As Integer, ByVal caret As Integer)
            [Select](Math.Min(anchor, caret), Math.Abs(caret - anchor))
        End Sub
    End Class
End Namespace
