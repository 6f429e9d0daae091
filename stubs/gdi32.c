/* Stand-in for gdi32.dll GetDeviceCaps (Windows GDI), the one function Swimmy declares (ModulePrint.vb).
 * Built as libgdi32stub.so and mapped by the dllmap in App.config. It answers for an A4 printer at 600 dpi
 * with a 4.2 mm (100 px) unprintable edge on every side; the device context is not looked at. */

#define DPI 600
#define PAPER_W 4961 /* 210 mm */
#define PAPER_H 7016 /* 297 mm */
#define OFFSET 100

static int mm(int px) { return (px * 254 + DPI * 5) / (DPI * 10); }

int GetDeviceCaps(void *hdc, int index)
{
    (void)hdc;
    switch (index) {
    case 4:   return mm(PAPER_W - 2 * OFFSET); /* HORZSIZE: printable width, mm */
    case 6:   return mm(PAPER_H - 2 * OFFSET); /* VERTSIZE: printable height, mm */
    case 8:   return PAPER_W - 2 * OFFSET;     /* HORZRES: printable width, px */
    case 10:  return PAPER_H - 2 * OFFSET;     /* VERTRES: printable height, px */
    case 110: return PAPER_W;                  /* PHYSICALWIDTH */
    case 111: return PAPER_H;                  /* PHYSICALHEIGHT */
    case 112: return OFFSET;                   /* PHYSICALOFFSETX */
    case 113: return OFFSET;                   /* PHYSICALOFFSETY */
    default:  return 0;
    }
}
