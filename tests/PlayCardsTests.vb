' The Windows Forms tests share one display, so none run side by side.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class PlayCardsTests

    Private AllCards As PlayCards.Card()
    ''' <summary>
    ''' The PlayCards constructor fills AllCards through its second argument before any test reads
    ''' it.
    ''' </summary>
    Private ReadOnly Cards As New PlayCards(True, AllCards)

    <Fact>
    Public Sub MakesTheDeckThroughTheCardLibrary()
        Assert.Equal(71, PlayCards.CardWidth)
        Assert.Equal(96, PlayCards.CardHeight)
        Assert.Equal(52, AllCards.Length)
        ' Each card's value matches its index in the deck, from 0 to 51.
        For Value As Integer = 0 To 51
            Assert.Equal(Value, CInt(AllCards(Value).CardValue))
        Next
        Assert.Equal(New Size(71, 96), AllCards(51).Size)
    End Sub

    <Fact>
    Public Sub CardPaintsItsFaceThroughCdtDraw()
        Using Face As New Bitmap(71, 96)
            ' DrawToBitmap disposes its Graphics, which fails while the card still holds the hDC.
            AllCards(22).DrawToBitmap(Face, New Rectangle(0, 0, 71, 96))
            ' The middle of the card face is plain white.
            Assert.Equal(Color.White.ToArgb(), Face.GetPixel(35, 60).ToArgb())
            Dim Red As Boolean
            ' Scans the top-left corner, where the rank and suit are shown, for any strongly red
            ' pixel.
            For X As Integer = 2 To 30
                For Y As Integer = 2 To 20
                    Dim Ink As Color = Face.GetPixel(X, Y)
                    Red = Red OrElse (Ink.R > 150 AndAlso Ink.G < 80)
                Next
            Next
            Assert.True(Red, "the Six of hearts shows its rank and suit in red")
        End Using
    End Sub

    <Fact>
    Public Sub FaceAndSuitFollowValue()
        ' The default indexer gives the face: 22 \ 4 = 5 is Six, and 22 Mod 4 = 2 is hearts.
        Assert.Equal(PlayCards.Face.Six, Cards(22))
        Assert.Equal(PlayCards.Suit.HEARTS, Cards.SuitValue(22))
        Assert.Equal(PlayCards.Face.King, Cards.FaceValue(51))
        Assert.Equal(PlayCards.Suit.SPADES, Cards.SuitValue(51))
        Assert.Equal(PlayCards.Face.Ace, Cards(1))
        Assert.Equal(PlayCards.Suit.DIAMONDS, Cards.SuitValue(1))
    End Sub

    <Fact>
    Public Sub NextAndPreviousFaceOfTheSameSuitWrapAtKingAndAce()
        ' The next face of the same suit is the value plus 4, so 22 gives 26, and the King of
        ' clubs (48) wraps to the Ace (0).
        Assert.Equal(CByte(26), Cards.NextFaceValue(22))
        Assert.Equal(CByte(0), Cards.NextFaceValue(48))
        Assert.Equal(CByte(18), Cards.PrevCardValue(22))
        Assert.Equal(CByte(49), Cards.PrevCardValue(1))
    End Sub

    <Fact>
    Public Sub OppositeColourCardsOneFaceAwayWrapAtKingAndAce()
        Assert.Equal(PlayCards.SuitColor.Black, Cards.OppositeSuit(22))
        Assert.Equal(PlayCards.SuitColor.Red, Cards.OppositeSuit(3))
        ' Values 19 and 16 are the black Fives of spades and clubs, one face below the 6H, and the
        ' Ace of clubs (0) wraps to the red Kings 49 and 50.
        Assert.Equal(New Byte() {19, 16}, Cards.PrevOppositeSuite(22))
        Assert.Equal(New Byte() {49, 50}, Cards.PrevOppositeSuite(0))
        Assert.Equal(New Byte() {27, 24}, Cards.NextOppositeSuite(22))
        ' 43 is the Jack of spades, so the result is the red Queens 45 and 46; the King of hearts
        ' (50) wraps to the black Aces 3 and 0.
        Assert.Equal(New Byte() {45, 46}, Cards.NextOppositeSuite(43))
        Assert.Equal(New Byte() {3, 0}, Cards.NextOppositeSuite(50))
    End Sub
End Class
