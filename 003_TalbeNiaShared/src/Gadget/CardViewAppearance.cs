/*
 * Card view settings; ColumnTableGadget uses -1 widths when none are given.
 */
namespace TalbeNia.Shared.Gadget
{
    public struct CardViewAppearance
    {
        public bool ApplyCardView;
        public int LabelWidth;
        public int CellWidth;
    }
}
