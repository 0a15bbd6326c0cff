''' <summary>
''' Text box that filters keystrokes: any key other than a digit, ".", "-", "+" or Backspace is
''' marked handled and discarded, and so is a second ".". "+" is never inserted where typed. If the
''' text has no "+", it replaces every "-" and keeps the caret; if there is no "-" either, it is
''' prepended and the caret moves one place right.
''' </summary>
Public Class clsFieldRealNumber
    Inherits System.Windows.Forms.TextBox

    Private Sub clsFieldRealNumber_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Dim strValidEntries As String = "0123456789.-+" & Chr(Keys.Back)

        If strValidEntries.IndexOf(e.KeyChar) = -1 Then
            e.Handled = True
        End If
        If e.KeyChar = "." Then
            If Me.Text.IndexOf(".") > -1 Then e.Handled = True
        End If
        If e.KeyChar = "+" Then
            e.Handled = True
            If Me.Text.IndexOf("+") = -1 Then
                Dim nCaret As Integer = Me.SelectionStart
                If Me.Text.IndexOf("-") <> -1 Then
                    Me.Text = Me.Text.Replace("-", "+")
                    Me.SelectionStart = nCaret
                Else
                    Me.Text = e.KeyChar & Me.Text
                    Me.SelectionStart = nCaret + 1
                End If
            End If

        End If

    End Sub


End Class
