/*
 * Table display settings: vertical header, column auto-fit, row height.
 */
namespace TalbeNia.Shared.Gadget
{
    public struct TableAppearance
    {
        public bool VerticalHeader;
        public bool ColumnAutoFit;
        public int RowHeight;
    }
}
