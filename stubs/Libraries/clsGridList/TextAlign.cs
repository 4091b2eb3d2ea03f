// Stand-in for the text alignments of the maker's grid library (namespace clsGridList): the TextAlign enum and the
// GDI text-align constant TA_CENTER_TOP that the parts reach through "Imports clsGridList".
// Values: bits 1-2 the horizontal place (GDI: 0 left, 2 right, 6 center), bit 3 bottom (GDI TA_BOTTOM), bit 6 our own
// "middle" (vertically centred); 0 in bits 3 and 6 is top.
using Microsoft.VisualBasic.CompilerServices;

namespace clsGridList
{
    public enum TextAlign
    {
        CenterTop = 6,
        LeftCenter = 64,
        RightCenter = 66,
    }

    [StandardModule]
    public static class modGridList
    {
        public const int TA_CENTER_TOP = 6;
    }
}
