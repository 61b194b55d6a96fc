Imports System.Reflection

Public Class SelectGameTests

    ' Sends one typed character to the box as a key press, and tells whether it was refused.
    Private Shared Function Refused(ByVal Box As TextBox, ByVal Key As Char) As Boolean
        Dim Press As New KeyPressEventArgs(Key)
        GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Box, {Press})
        Return Press.Handled
    End Function

    ' Opens Select Game from the board's menu and, while the dialog stays open, runs one step on it
    ' each time its messages have run, then closes it. Returns how many times it found it open.
    Private Shared Function WhileOpen(ByVal Board As Board, ByVal ParamArray Steps() As Action(Of SelectGame)) As Integer
        Dim Ran As Integer
        Dim Check As EventHandler = Sub()
                                        Dim Dialog As SelectGame = Application.OpenForms.OfType(Of SelectGame)().FirstOrDefault()
                                        If Dialog Is Nothing OrElse Not Dialog.Visible Then Return
                                        Ran += 1
                                        If Ran > Steps.Length Then Dialog.Close() Else Steps(Ran - 1)(Dialog)
                                    End Sub
        AddHandler Application.Idle, Check
        Board.SelectGameMenu.PerformClick()
        RemoveHandler Application.Idle, Check
        Return Ran
    End Function

    ' A step that notes the text selected in the box, then types Text and presses OK.
    Private Shared Function Typing(ByVal Text As String, ByVal Selected As List(Of String)) As Action(Of SelectGame)
        Return Sub(Dialog)
                   Selected.Add(Dialog.GameNumber.SelectedText)
                   Dialog.GameNumber.Text = Text
                   Dialog.btnOk.PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub OkDealsOnlyANumberInRangeAndEscapeKeepsTheGame()
        Using Board As New Board
            Board.Show()
            Dim Selected As New List(Of String)
            Assert.Equal(3, WhileOpen(Board, Typing("0", Selected), Typing("", Selected), Typing("12,345", Selected)))
            Assert.Equal({"", "0", ""}, Selected)
            Assert.Equal("Freecell Game #12345", Board.Text)

            Assert.Equal(1, WhileOpen(Board, Sub(Dialog) Refused(Dialog.GameNumber, ChrW(Keys.Escape))))
            Assert.Equal("Freecell Game #12345", Board.Text)
        End Using
    End Sub

    <Fact>
    Public Sub OnlyDigitsCommasAndBackspaceReachTheBox()
        Using Dialog As New SelectGame
            Assert.True(Refused(Dialog.GameNumber, "a"c))
            Assert.False(Refused(Dialog.GameNumber, "7"c))
            Assert.False(Refused(Dialog.GameNumber, ","c))
        End Using
    End Sub
End Class
