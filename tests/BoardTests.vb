Imports System.Reflection

Public Class BoardTests

    ''' <summary>
    ''' Builds the short names used in the expected columns: the value divided by 4 picks the rank
    ''' letter and the value Mod 4 picks the suit letter, so value 22 gives index 5 and index 2,
    ''' which is "6H".
    ''' </summary>
    Private Shared Function Names(ByVal Column As IEnumerable(Of PlayCards.Card)) As String
        Return String.Join(" ", Column.Select(Function(Card) "A23456789TJQK"(Card.CardValue \ 4) & "CDHS"(Card.CardValue Mod 4)))
    End Function

    <Fact>
    Public Sub StartOpensTheBoardAndClosingDisposesPlayCards()
        ' Run must show this same instance as its main form, because the Shown handler that counts
        ' the cards is attached to it.
        Dim Board As Board = Global.Freecell.My.MyProject.Forms.Board
        Dim Shown As Integer
        ' Closing the board from inside Shown ends the message loop, so Run returns and the
        ' asserts below can run.
        AddHandler Board.Shown, Sub()
                                    Shown = Board.Controls.OfType(Of PlayCards.Card)().Count()
                                    Board.Close()
                                End Sub
        Call New Global.Freecell.My.MyApplication().Run(New String() {})
        Assert.Equal(52, Shown)
        Assert.Matches("^Freecell Game #\d+$", Board.Text)
        ' Reads the private disposedValue field by reflection to check that FormClosed disposed
        ' the PlayCards it owns.
        Assert.True(GetType(PlayCards).GetField("disposedValue", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Board.Cards))
    End Sub

    <Fact>
    Public Sub DealsGameOneByTheClassicNumberedDeal()
        Using Board As New Board
            Board.Show()
            ' Load has already dealt a random game, and Deal clears the cells and rebuilds every
            ' column before dealing game 1.
            Board.Deal(1)
            Assert.Equal("Freecell Game #1", Board.Text)
            ' Deal hands out cards round the columns in turn (Dealt Mod 8), so the 52 cards give 7
            ' each to columns 0 to 3 and 6 each to columns 4 to 7.
            Assert.Equal({"JD KD 2S 4C 3S 6D 6S", "2D KC KS 5C TD 8S 9C", "9H 9S 9D TS 4S 8D 2H", "JC 5S QD QH TH QS 6H",
                          "5D AD JS 4H 8H 6C", "7H QC AS AC 2C 3D", "7C KH AH 4D JH 8C", "5H 3H 3C 7S 7D TC"}, Board.Columns.Select(AddressOf Names))
            ' AddToColumn keeps a column's left edge and places each new card 20 pixels lower than
            ' the one before.
            Assert.Equal(Board.Columns(3)(0).Left, Board.Columns(3)(6).Left)
            Assert.True(Board.Columns(3)(6).Top > Board.Columns(3)(5).Top)
        End Using
    End Sub

    <Fact>
    Public Sub BackgroundMenuSetsTheBoardImage()
        Using Board As New Board
            Board.Show()
            Assert.Equal(Color.FromArgb(0, 128, 128), CType(Board.BackgroundImage, Bitmap).GetPixel(0, 0))
            Board.NewFadedBlueMenu.PerformClick()
            Assert.Equal(Color.FromArgb(&H6F, &H8F, &HBF), CType(Board.BackgroundImage, Bitmap).GetPixel(0, 0))
        End Using
    End Sub

    ' Takes hold of the card with the mouse, drags it and lets go at a point of the board.
    Private Shared Sub Drag(ByVal Card As PlayCards.Card, ByVal X As Integer, ByVal Y As Integer)
        ' Calls the protected OnMouse methods by reflection, which fire the handlers the board
        ' attached to each card in Load.
        Dim Raise As Action(Of String, Integer, Integer) = Sub(Name, AtX, AtY) GetType(Control).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Card, {New MouseEventArgs(MouseButtons.Left, 1, AtX, AtY, 0)})
        Raise("OnMouseDown", 5, 5)
        ' The grip is (5,5), so this move puts the card's Left at X-5 and its Top at Y-5, and the
        ' release at (5,5) then drops it exactly at (X,Y).
        Raise("OnMouseMove", X - Card.Left, Y - Card.Top)
        Raise("OnMouseUp", 5, 5)
    End Sub

    <Fact>
    Public Sub CardsMoveByTheFreecellRules()
        Using Board As New Board
            Board.Show()
            Dim Card As Func(Of String, PlayCards.Card) = Function(Name) Board.AllCards("A23456789TJQK".IndexOf(Name(0)) * 4 + "CDHS".IndexOf(Name(1)))
            ' Slot n is 30 pixels inside column n's cards, which is well within the card width, so
            ' the drop maps back to slot n.
            Dim Slot As Integer() = Board.Columns.Select(Function(Column) Column(0).Left + 30).ToArray()
            Dim CellY As Integer = Board.MenuStrip1.Bottom + 40
            ' The first card of a column sits at ColumnTop, so 10 pixels below it the drop counts
            ' as a column, while CellY lies above ColumnTop and counts as a cell.
            Dim ColumnY As Integer = Board.Columns(0)(0).Top + 10

            ' Game 6 ends a column with the AH: the KC does not wrap onto it.
            Board.Deal(6)
            Drag(Card("KC"), Slot(3), ColumnY)
            Assert.Same(Card("KC"), Board.Columns(6).Last())

            Board.Deal(1)
            Dim SixOfSpades As Point = Card("6S").Location
            Drag(Card("6S"), Slot(3), ColumnY)
            Assert.Equal(SixOfSpades, Card("6S").Location)
            Assert.Same(Card("6S"), Board.Columns(0).Last())
            ' The JD is the first card of column 0 and not its last, so MouseDown never starts a
            ' drag.
            Drag(Card("JD"), Slot(0), CellY)
            Assert.Null(Board.Cells(0))

            Drag(Card("8C"), Slot(0), CellY)
            Drag(Card("JH"), Slot(1), CellY)
            Drag(Card("4D"), Slot(2), CellY)
            ' Free cell 0 already holds the 8C, and foundation 4 is empty and takes only an Ace,
            ' so both the 2H and the 6S stay where they were.
            Drag(Card("2H"), Slot(0), CellY)
            Drag(Card("6S"), Slot(4), CellY)
            Assert.Equal({Card("8C"), Card("JH"), Card("4D"), Nothing, Nothing}, Board.Cells.Take(5))

            Drag(Card("AH"), Slot(4), CellY)
            ' Foundation 4 now holds the AH (value 2), whose next face is value 6, the 2H, so the
            ' 3D (value 9) is refused.
            Drag(Card("3D"), Slot(4), CellY)
            Assert.Same(Card("AH"), Board.Cells(4))
            Drag(Card("2H"), Slot(4), CellY)
            ' Cards on a foundation cannot be picked up, because MouseDown only searches cells 0
            ' to 3.
            Drag(Card("2H"), Slot(0), ColumnY)
            Assert.Same(Card("2H"), Board.Cells(4))

            Drag(Card("KH"), Slot(3), CellY)
            ' Column 2 ends in the 8D once the 2H has left it, so the black 7C, one face lower, is
            ' accepted.
            Drag(Card("7C"), Slot(2), ColumnY)
            Assert.Same(Card("7C"), Board.Columns(2).Last())
            ' Column 6 is now empty, so it takes the KH, and moving the card out of free cell 3
            ' clears that cell.
            Drag(Card("KH"), Slot(6), ColumnY)
            Assert.Equal({Card("KH")}, Board.Columns(6))
            Assert.Null(Board.Cells(3))
        End Using
    End Sub
End Class
