Public Class Board

    Friend Cards As PlayCards
    Friend AllCards As PlayCards.Card()
    ' Columns 0 to 7 hold their cards from the top one down. Cells 0 to 3 are the free cells and 4
    ' to 7 the foundations, each holding the card that lies on top.
    Friend Columns(7) As List(Of PlayCards.Card)
    Friend Cells(7) As PlayCards.Card
    Private Dragging As Boolean
    Private Grip As Point               'Where the mouse took hold of the card being dragged

    Private Function SlotLeft(ByVal Slot As Integer) As Integer
        Return 10 + Slot * (PlayCards.CardWidth + 12)
    End Function

    Private Function CellTop() As Integer
        Return MenuStrip1.Bottom + 10
    End Function

    Private Function ColumnTop() As Integer
        Return CellTop() + PlayCards.CardHeight + 20
    End Function

    Private Sub Board_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Cards = New PlayCards(True, AllCards)
        For Each Card As PlayCards.Card In AllCards
            Controls.Add(Card)
        Next
        Deal(New Random().Next(1, 100001))
    End Sub

    Private Sub Board_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        Cards.Dispose()
    End Sub

    ''' <summary>
    ''' The classic numbered deal: each draw of the game's generator picks one of the cards left,
    ''' which swaps places with the last one left and is dealt round the columns from the left.
    ''' </summary>
    Friend Sub Deal(ByVal GameNumber As Integer)
        Dim State As Long = GameNumber
        Dim Deck As New List(Of PlayCards.Card)(AllCards)
        Array.Clear(Cells, 0, Cells.Length)
        For Column As Integer = 0 To 7
            Columns(Column) = New List(Of PlayCards.Card)
        Next
        For Dealt As Integer = 0 To 51
            State = (State * 214013 + 2531011) Mod 2147483648L
            Dim Pick As Integer = (State \ 65536) Mod Deck.Count
            Dim Card As PlayCards.Card = Deck(Pick)
            Deck(Pick) = Deck(Deck.Count - 1)
            Deck.RemoveAt(Deck.Count - 1)
            AddToColumn(Card, Dealt Mod 8)
        Next
        Text = "Freecell Game #" & GameNumber
    End Sub

    Private Sub AddToColumn(ByVal Card As PlayCards.Card, ByVal Column As Integer)
        Card.Location = New Point(SlotLeft(Column), ColumnTop() + Columns(Column).Count * 20)
        Columns(Column).Add(Card)
        Card.BringToFront()
    End Sub

    Private Sub SelectGameMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectGameMenu.Click
        Using Dialog As New SelectGame
            If Dialog.ShowDialog(Me) = DialogResult.OK Then Deal(Dialog.GameIndex)
        End Using
    End Sub

    Private Sub BackgroundMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TealMenu.Click, LightTealMenu.Click, GrayMenu.Click, LightGrayMenu.Click, NewFadedBlueMenu.Click
        Select Case True
            Case sender Is TealMenu : BackgroundImage = My.Resources.Teal
            Case sender Is LightTealMenu : BackgroundImage = My.Resources.LightTeal
            Case sender Is GrayMenu : BackgroundImage = My.Resources.Gray
            Case sender Is LightGrayMenu : BackgroundImage = My.Resources.LightGray
            Case sender Is NewFadedBlueMenu : BackgroundImage = My.Resources.NewFadedBlue
        End Select
    End Sub
End Class
