''' <summary>
''' Dialog that reads a game number from 1 to 100000 into GameIndex. Keystrokes are limited to
''' digits, commas and backspace. An OK close strips commas and spaces and parses the text, and is
''' cancelled with the text selected when the number is out of range.
''' </summary>
Public Class SelectGame

    Private InvalidNumber As Boolean = False
    Public GameIndex As Integer

    ''' <summary>
    ''' TryParse leaves GameIndex at 0 when the text does not parse, which fails the range test;
    ''' "12,345" becomes 12345 and passes, while "100,001" fails.
    ''' </summary>
    Private Sub CheckGameNumber(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim GameIndexString As String = GameNumber.Text.Replace(",", "")
        While GameIndexString.IndexOf(",") <> -1 OrElse GameIndexString.IndexOf(" ") <> -1
            GameIndexString = GameIndexString.Replace(",", "").Replace(" ", "")
        End While
        Integer.TryParse(GameIndexString, GameIndex)
        InvalidNumber = If(GameIndex > 0 AndAlso GameIndex <= 100000, False, True)
        If InvalidNumber Then
            GameNumber.Focus()
            GameNumber.SelectAll()
        End If
    End Sub

    Private Sub SelectGame_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' The close started by the OK button runs the check above and is cancelled only for invalid
        ' input. The flag is then cleared so a later close goes through.
        If DialogResult = DialogResult.OK Then CheckGameNumber(sender, e)
        e.Cancel = InvalidNumber
        InvalidNumber = False
    End Sub

    Private Sub GameNumber_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles GameNumber.KeyPress
        If e.KeyChar = Convert.ToChar(Keys.Escape) Then
            InvalidNumber = False
            Me.Close()
        Else
            e.Handled = If(Char.IsDigit(e.KeyChar) OrElse e.KeyChar = ","c OrElse e.KeyChar = Convert.ToChar(Keys.Back), False, True)
        End If
    End Sub
End Class
