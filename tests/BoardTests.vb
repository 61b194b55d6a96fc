Imports System.Reflection

Public Class BoardTests

    Private Shared Function Names(ByVal Column As IEnumerable(Of PlayCards.Card)) As String
        Return String.Join(" ", Column.Select(Function(Card) "A23456789TJQK"(Card.CardValue \ 4) & "CDHS"(Card.CardValue Mod 4)))
    End Function

    <Fact>
    Public Sub StartOpensTheBoardAndClosingDisposesPlayCards()
        Dim Board As Board = Global.Freecell.My.MyProject.Forms.Board
        Dim Shown As Integer
        AddHandler Board.Shown, Sub()
                                    Shown = Board.Controls.OfType(Of PlayCards.Card)().Count()
                                    Board.Close()
                                End Sub
        Call New Global.Freecell.My.MyApplication().Run(New String() {})
        Assert.Equal(52, Shown)
        Assert.Matches("^Freecell Game #\d+$", Board.Text)
        Assert.True(GetType(PlayCards).GetField("disposedValue", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Board.Cards))
    End Sub

    <Fact>
    Public Sub DealsGameOneByTheClassicNumberedDeal()
        Using Board As New Board
            Board.Show()
            Board.Deal(1)
            Assert.Equal("Freecell Game #1", Board.Text)
            Assert.Equal({"JD KD 2S 4C 3S 6D 6S", "2D KC KS 5C TD 8S 9C", "9H 9S 9D TS 4S 8D 2H", "JC 5S QD QH TH QS 6H",
                          "5D AD JS 4H 8H 6C", "7H QC AS AC 2C 3D", "7C KH AH 4D JH 8C", "5H 3H 3C 7S 7D TC"}, Board.Columns.Select(AddressOf Names))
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
End Class
