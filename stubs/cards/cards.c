/* Stand-in for the Windows card library cards.dll, which cannot be had here: only the calls that
 * PlayCards makes. Cards are 71 x 96; cdtDraw draws a card face up, white with a border and its
 * rank and suit in the top left corner, red for diamonds and hearts. Under Mono the hDC from
 * Graphics.GetHdc is libgdiplus's own Graphics, locked until released, so it is released, drawn on
 * with libgdiplus's exported functions and held again, for the caller to release as on Windows. */
typedef void *Gp;
typedef struct { float x, y, w, h; } RectF;
int GdipReleaseDC(Gp graphics, void *hdc);
int GdipGetDC(Gp graphics, void **hdc);
int GdipCreateSolidFill(unsigned argb, Gp *brush);
int GdipFillRectangleI(Gp graphics, Gp brush, int x, int y, int w, int h);
int GdipCreatePen1(unsigned argb, float width, int unit, Gp *pen);
int GdipDrawRectangleI(Gp graphics, Gp pen, int x, int y, int w, int h);
int GdipCreateFontFamilyFromName(const unsigned short *name, Gp collection, Gp *family);
int GdipCreateFont(Gp family, float size, int style, int unit, Gp *font);
int GdipDrawString(Gp graphics, const unsigned short *text, int length, Gp font, const RectF *rect, Gp format, Gp brush);
int GdipDeleteBrush(Gp brush);
int GdipDeletePen(Gp pen);
int GdipDeleteFont(Gp font);
int GdipDeleteFontFamily(Gp family);

#define WIDTH 71
#define HEIGHT 96
#define UNIT_PIXEL 2

int cdtInit(int *width, int *height)
{
    *width = WIDTH;
    *height = HEIGHT;
    return 1;
}

void cdtTerm(void)
{
}

static void draw_face(Gp graphics, int x, int y, int card)
{
    static const unsigned short ranks[] = u"A23456789TJQK", suits[] = u"\u2663\u2666\u2665\u2660";
    static const unsigned short family_name[] = u"DejaVu Sans";
    Gp white, ink, pen, family, font;
    int suit = card % 4;
    RectF corner = { x + 3, y + 2, WIDTH - 6, 20 };
    unsigned short text[3] = { ranks[card / 4], suits[suit], 0 };

    GdipCreateSolidFill(0xFFFFFFFF, &white);
    GdipFillRectangleI(graphics, white, x, y, WIDTH, HEIGHT);
    GdipCreatePen1(0xFF000000, 1, UNIT_PIXEL, &pen);
    GdipDrawRectangleI(graphics, pen, x, y, WIDTH - 1, HEIGHT - 1);
    GdipCreateSolidFill(suit == 1 || suit == 2 ? 0xFFCC0000 : 0xFF000000, &ink);
    if (GdipCreateFontFamilyFromName(family_name, 0, &family) == 0) {
        GdipCreateFont(family, 13, 1, UNIT_PIXEL, &font);
        GdipDrawString(graphics, text, 2, font, &corner, 0, ink);
        GdipDeleteFont(font);
        GdipDeleteFontFamily(family);
    }
    GdipDeleteBrush(ink);
    GdipDeletePen(pen);
    GdipDeleteBrush(white);
}

/* card = face * 4 + suit (clubs, diamonds, hearts, spades); type and clr are not used. */
int cdtDraw(void *hdc, int x, int y, int card, int type, int clr)
{
    int drawn = card >= 0 && card <= 51;

    GdipReleaseDC(hdc, hdc);
    if (drawn)
        draw_face(hdc, x, y, card);
    GdipGetDC(hdc, &hdc);
    return drawn;
}
