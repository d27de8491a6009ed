Namespace NnsTextBox

    ''' <summary>
    ''' A TextBox that carries the bounds and the message its form checks a value against, and
    ''' lets a key press enter only the characters of NnsOnlyChar (any when it is empty).
    ''' </summary>
    Public Class NnsTextBox
        Inherits TextBox

        Public NnsMinValue As Decimal = Decimal.MinValue
        Public NnsMaxValue As Decimal = Decimal.MaxValue
        Public NnsOnlyChar As String = ""
        Public NnsMsg As String = ""

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            If NnsOnlyChar <> "" AndAlso Not Char.IsControl(e.KeyChar) AndAlso NnsOnlyChar.IndexOf(e.KeyChar) < 0 Then
                e.Handled = True
            End If
            MyBase.OnKeyPress(e)
        End Sub

    End Class

End Namespace
