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
            AddHandler Card.MouseDown, AddressOf Card_MouseDown
            AddHandler Card.MouseMove, AddressOf Card_MouseMove
            AddHandler Card.MouseUp, AddressOf Card_MouseUp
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

    Private Sub Board_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
        ' The free cells and foundations are outlines, which the cards laid on them cover.
        For Slot As Integer = 0 To 7
            e.Graphics.DrawRectangle(Pens.Black, SlotLeft(Slot), CellTop(), PlayCards.CardWidth - 1, PlayCards.CardHeight - 1)
        Next
    End Sub

    Private Sub Card_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim Card As PlayCards.Card = sender
        ' Only the last card of a column or a card in a free cell may move.
        Dragging = Array.IndexOf(Cells, Card, 0, 4) >= 0 OrElse Columns.Any(Function(Column) Column.LastOrDefault() Is Card)
        If Dragging Then
            Card.OldPoint = Card.Location
            Card.BringToFront()
            Grip = e.Location
        End If
    End Sub

    Private Sub Card_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        If Dragging Then CType(sender, Control).Location += New Size(e.X - Grip.X, e.Y - Grip.Y)
    End Sub

    ''' <summary>
    ''' The dragged card lands on the free cell, foundation or column under the mouse when the move
    ''' is legal, else it goes back to its OldPoint.
    ''' </summary>
    Private Sub Card_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        If Not Dragging Then Return
        Dragging = False
        Dim Card As PlayCards.Card = sender
        Dim At As Point = Card.Location + New Size(e.Location)
        Dim Slot As Integer = (At.X - SlotLeft(0)) \ (PlayCards.CardWidth + 12)
        Dim OnCell As Boolean = At.Y < ColumnTop()
        If At.X < SlotLeft(0) OrElse Slot > 7 OrElse Not If(OnCell, CellTakes(Slot, Card), ColumnTakes(Columns(Slot), Card)) Then
            Card.Location = Card.OldPoint
            Return
        End If
        For Each Column As List(Of PlayCards.Card) In Columns
            Column.Remove(Card)
        Next
        Dim FreeCell As Integer = Array.IndexOf(Cells, Card, 0, 4)
        If FreeCell >= 0 Then Cells(FreeCell) = Nothing
        If OnCell Then
            Cells(Slot) = Card
            Card.Location = New Point(SlotLeft(Slot), CellTop())
        Else
            AddToColumn(Card, Slot)
        End If
    End Sub

    ' A free cell takes any card while empty. A foundation takes an Ace while empty, then the next
    ' face of the same suit.
    Private Function CellTakes(ByVal Slot As Integer, ByVal Card As PlayCards.Card) As Boolean
        If Cells(Slot) Is Nothing Then Return Slot < 4 OrElse Cards(Card.CardValue) = PlayCards.Face.Ace
        Return Slot >= 4 AndAlso Cards.NextFaceValue(Cells(Slot).CardValue) = Card.CardValue
    End Function

    ' An empty column takes any card; else a card one face lower than its last card, of the other
    ' colour. An Ace takes none, as PrevOppositeSuite wraps from Ace to King.
    Private Function ColumnTakes(ByVal Column As List(Of PlayCards.Card), ByVal Card As PlayCards.Card) As Boolean
        If Column.Count = 0 Then Return True
        Dim Last As Byte = Column.Last().CardValue
        Return Cards(Last) <> PlayCards.Face.Ace AndAlso Cards.PrevOppositeSuite(Last).Contains(Card.CardValue)
    End Function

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
