''' <summary>
''' Wraps the native card library: construction initializes it and stores the card size in shared
''' fields, and disposal shuts it down. Cards are numbered 0 to 51 as face times four plus suit, so
''' the suit is the value modulo 4 and the face is the value divided by 4. The properties and
''' functions use this numbering to find neighbouring faces, wrapping between Ace and King, and the
''' two opposite-colour cards of a neighbouring face. The nested Card control sizes itself from the
''' shared size and paints its value through the library, so a PlayCards instance must exist before
''' any Card is built.
''' </summary>
Public Class PlayCards : Implements IDisposable

    Private Declare Function cdtInit Lib "cards.dll" (ByRef width As Integer, ByRef height As Integer) As Boolean
    Public Declare Sub cdtTerm Lib "cards.dll" ()

    Public Declare Function cdtDraw Lib "cards.dll" (ByVal hDC As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal Card As Integer, ByVal Type As Integer, ByVal clr As Integer) As Integer

    'Returned sizes from Cards.dll. Sizes needed to created Card Control
    Public Shared CardWidth As Integer
    ''' <summary>
    ''' Shared so every Card takes the same size; both stay 0 until cdtInit succeeds.
    ''' </summary>
    Public Shared CardHeight As Integer

    Dim disposedValue As Boolean = False        ' To detect redundant calls

    'Used to access card values from Cards.dll. Instanciates 52 card objects that later can be used to access those cards.
    Public Sub New(ByVal InitCards As Boolean, ByRef AllCards As Card())
        ' The size must be stored before ResetCards runs, because each Card copies CardWidth and
        ' CardHeight into its Size when it is created.
        If cdtInit(CardWidth, CardHeight) Then  'Initialize and gets sizes
            'Reset card instanciations if True is sent to method
            If InitCards Then ResetCards(AllCards)
        Else
            ' On failure the library is terminated and End stops the application, so no caller
            ' receives a half-built instance.
            MessageBox.Show("Unable to initialize Cards Dynamic Link Library (Cards.dll).", "Fatal Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Dispose()
            End
        End If
    End Sub
    ''' <summary>
    ''' Replaces the caller's array through ByRef; element n holds the card whose value is n, so
    ''' AllCards(n).CardValue equals n.
    ''' </summary>
    Public Sub ResetCards(ByRef AllCards As Card())
        'Instanciated 52 cards for later use in games
        AllCards = New Card() { _
        New Card(0), _
    New Card(1), _
    New Card(2), _
    New Card(3), _
    New Card(4), _
    New Card(5), _
    New Card(6), _
    New Card(7), _
    New Card(8), _
    New Card(9), _
    New Card(10), _
    New Card(11), _
    New Card(12), _
    New Card(13), _
    New Card(14), _
    New Card(15), _
    New Card(16), _
    New Card(17), _
    New Card(18), _
    New Card(19), _
    New Card(20), _
    New Card(21), _
    New Card(22), _
    New Card(23), _
    New Card(24), _
    New Card(25), _
    New Card(26), _
    New Card(27), _
    New Card(28), _
    New Card(29), _
    New Card(30), _
    New Card(31), _
    New Card(32), _
    New Card(33), _
    New Card(34), _
    New Card(35), _
    New Card(36), _
    New Card(37), _
    New Card(38), _
    New Card(39), _
    New Card(40), _
    New Card(41), _
    New Card(42), _
    New Card(43), _
    New Card(44), _
    New Card(45), _
    New Card(46), _
    New Card(47), _
    New Card(48), _
    New Card(49), _
    New Card(50), _
    New Card(51)}
    End Sub

    ''' <summary>
    ''' Subtracting the suit leaves a multiple of 4, so the division is exact: 23 has suit SPADES
    ''' (3) and face (23 - 3) / 4 = 5, Six.
    ''' </summary>
    Private Function CardFaceValue(ByVal CardValue As Byte, ByVal suite As Suit) As Face
        CardFaceValue = (CardValue - suite) / 4
    End Function

    Default Public ReadOnly Property FaceValue(ByVal CardValue As Byte) As Face
        Get
            Return CardFaceValue(CardValue, SuitValue(CardValue))
        End Get
    End Property
    ''' <summary>
    ''' Next face in the same suit, with King wrapping to Ace: 20 (Six of clubs) gives 0 + 6 * 4 =
    ''' 24, and 49 (King of diamonds) gives 1 + Ace (0) = 1.
    ''' </summary>
    Public ReadOnly Property NextFaceValue(ByVal CardValue As Byte) As Byte
        Get
            Dim CardValue_F As Face
            Dim CardValue_S As Suit

            CardValue_F = Me(CardValue)
            CardValue_S = SuitValue(CardValue)
            If CardValue_F < Face.King Then
                Return CardValue_S + ((CardValue_F + 1) * 4)
            Else
                Return CardValue_S + Face.Ace
            End If
        End Get
    End Property
    ''' <summary>
    ''' Values 0 to 3 are the four Aces and wrap to the King of the same suit, so 2 gives 2 + 48 =
    ''' 50; otherwise 5 (Two of diamonds) gives 1 + 0 = 1.
    ''' </summary>
    Public ReadOnly Property PrevCardValue(ByVal CardValue As Byte) As Byte
        Get
            Dim CardValue_F As Face
            Dim CardValue_S As Suit

            CardValue_F = Me(CardValue)
            CardValue_S = SuitValue(CardValue)
            If CardValue > 3 Then
                Return CardValue_S + ((CardValue_F - 1) * 4)
            Else
                Return CardValue_S + (Face.King * 4)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns the colour the card is not: clubs and spades give Red, diamonds and hearts give
    ''' Black.
    ''' </summary>
    Public ReadOnly Property OppositeSuit(ByVal CardValue As Byte) As SuitColor
        Get
            Select Case SuitValue(CardValue)
                Case Suit.CLUBS, Suit.SPADES
                    Return SuitColor.Red
                Case Suit.DIAMONDS, Suit.HEARTS
                    Return SuitColor.Black
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Two cards one face lower in the other colour, Ace wrapping to King: 20 (Six of clubs) gives
    ''' the Fives of diamonds and hearts, 17 and 18.
    ''' </summary>
    Public Function PrevOppositeSuite(ByVal CardValue As Byte) As Byte()
        Dim CardValue_F As Face
        Dim suite As Suit
        Dim ret(1) As Byte

        suite = SuitValue(CardValue)
        CardValue_F = CardFaceValue(CardValue, suite)
        If CardValue_F = Face.Ace Then
            CardValue_F = Face.King
        Else
            CardValue_F -= 1
        End If
        Select Case suite
            Case Suit.CLUBS, Suit.SPADES
                ret(0) = CardValue_F * 4 + Suit.DIAMONDS
                ret(1) = CardValue_F * 4 + Suit.HEARTS
            Case Suit.DIAMONDS, Suit.HEARTS
                ret(0) = CardValue_F * 4 + Suit.SPADES
                ret(1) = CardValue_F * 4 + Suit.CLUBS
        End Select
        Return ret
    End Function
    ''' <summary>
    ''' Same as PrevOppositeSuite one face higher, King wrapping to Ace: 51 (King of spades) gives 1
    ''' and 2.
    ''' </summary>
    Public Function NextOppositeSuite(ByVal CardValue As Byte) As Byte()
        Dim CardValue_F As Face
        Dim suite As Suit
        Dim ret(1) As Byte

        suite = SuitValue(CardValue)
        CardValue_F = CardFaceValue(CardValue, suite)
        If CardValue_F = Face.King Then
            CardValue_F = Face.Ace
        Else
            CardValue_F += 1
        End If
        Select Case suite
            Case Suit.CLUBS, Suit.SPADES
                ret(0) = CardValue_F * 4 + Suit.DIAMONDS
                ret(1) = CardValue_F * 4 + Suit.HEARTS
            Case Suit.DIAMONDS, Suit.HEARTS
                ret(0) = CardValue_F * 4 + Suit.SPADES
                ret(1) = CardValue_F * 4 + Suit.CLUBS
        End Select
        Return ret
    End Function

    Enum Suit As Byte
        CLUBS = 0
        DIAMONDS = 1
        HEARTS = 2
        SPADES = 3
    End Enum
    Enum SuitColor As Byte
        Black
        Red
    End Enum

    ''' <summary>
    ''' For 0 to 51 this equals the value modulo 4; any value outside the three lists falls to
    ''' SPADES.
    ''' </summary>
    Public Function SuitValue(ByVal CardValue As Byte) As Suit
        Select Case CardValue
            Case 0, 4, 8, 12, 16, 20, 24, 28, 32, 36, 40, 44, 48
                Return Suit.CLUBS
            Case 1, 5, 9, 13, 17, 21, 25, 29, 33, 37, 41, 45, 49
                Return Suit.DIAMONDS
            Case 2, 6, 10, 14, 18, 22, 26, 30, 34, 38, 42, 46, 50
                Return Suit.HEARTS
            Case Else
                Return Suit.SPADES
        End Select
    End Function

    Enum Face As Byte
        Ace = 0
        Two
        Three
        Four
        Five
        Six
        Seven
        Eight
        Nine
        Ten
        Jack
        Queen
        King
    End Enum

    ''' <summary>
    ''' The disposing argument is not read; cdtTerm runs on the first call only.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            cdtTerm()
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    Public Class Card
        Inherits Control
        Public CardValue As Byte
        Public OldPoint As Point

        Public Sub New(ByVal cardvalue As Byte)
            ' Reads the shared size stored by cdtInit, so a Card built before any PlayCards gets a
            ' zero size.
            MyClass.Size = New Size(CardWidth, CardHeight)
            Me.CardValue = cardvalue
        End Sub

        Private Sub PaintCard(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
            ' Draws at the control's top-left corner through the paint Graphics' device context;
            ' ReleaseHdc must follow, because the Graphics cannot be used while its handle is
            ' held.
            cdtDraw(e.Graphics.GetHdc, 0, 0, CardValue, 0, 0)
            e.Graphics.ReleaseHdc()
        End Sub
    End Class

End Class
