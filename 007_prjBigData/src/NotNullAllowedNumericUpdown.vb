''' <summary>
''' When focus leaves, replaces whatever text was typed with the current Value's string.
''' </summary>
Public Class NotNullAllowedNumericUpdown
    Inherits NumericUpDown
    Private Sub NotNullAllowedNumericUpdown_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.LostFocus
        Me.Text = Me.Value.ToString

    End Sub
End Class
