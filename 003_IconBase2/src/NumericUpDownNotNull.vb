' NumericUpDown that shows the current value again when the edit text is left blank, instead of
' passing a blank to base validation. It can also set DecimalPlaces and Increment to the scale of
' each new value, and it can raise Minimum to 0.
Imports System
Imports System.Windows.Forms

''' <summary>
''' 空欄のままにならない NumericUpDown。
''' </summary>
Public Class NumericUpDownNotNull
    Inherits NumericUpDown

    Private m_positiveNumber As Boolean = False

    ''' <summary>
    ''' True のとき，入力された値の小数桁に増分と表示桁を合わせる。
    ''' </summary>
    Public Property AutoChangeIncrement As Boolean = False

    ''' <summary>
    ''' True のとき，負の値を受け付けない。
    ''' </summary>
    Public Property PositiveNumber As Boolean
        Get
            Return m_positiveNumber
        End Get
        Set(ByVal value As Boolean)
            m_positiveNumber = value
            ' Setting this to False does not bring back an earlier negative Minimum.
            If value AndAlso Minimum < 0 Then Minimum = 0
        End Set
    End Property

    ''' <summary>
    ''' 空欄で確定されたら現在の値を表示し直す。
    ''' </summary>
    Protected Overrides Sub ValidateEditText()
        If Text.Trim() = "" Then
            UpdateEditText()
            Return
        End If
        MyBase.ValidateEditText()
    End Sub

    Protected Overrides Sub OnValueChanged(ByVal e As EventArgs)
        If AutoChangeIncrement Then
            ' Bits 16 to 23 of the fourth element of Decimal.GetBits hold the scale. For example,
            ' 1.25 has scale 2, which gives DecimalPlaces 2 and Increment 0.01. A value of 3 has
            ' scale 0 and gives Increment 1, while 1.50 keeps scale 2.
            Dim places As Integer = (Decimal.GetBits(Value)(3) >> 16) And &HFF
            DecimalPlaces = places
            Increment = CDec(10 ^ -places)
        End If
        MyBase.OnValueChanged(e)
    End Sub

End Class
