/*
 * Maps gadget settings to display types. ConvertToDockStyle turns a GadgetDockStyle into a
 * WinForms DockStyle, and ConvertToValueType turns a type string into a GagetEntityStyle. Any
 * input not listed falls back to DockStyle.None or Text.
 */
using System.Windows.Forms;
namespace TalbeNia.Shared
{
    public class MeasureConverter
    {
        public static DockStyle ConvertToDockStyle(GadgetDockStyle dockStyle)
        {
            DockStyle result = DockStyle.None;
            switch (dockStyle)
            {
                case GadgetDockStyle.Top:
                    result = DockStyle.Top;
                    break;
                case GadgetDockStyle.Bottom:
                    result = DockStyle.Bottom;
                    break;
                case GadgetDockStyle.Left:
                    result = DockStyle.Left;
                    break;
                case GadgetDockStyle.Right:
                    result = DockStyle.Right;
                    break;
                case GadgetDockStyle.PanelFill:
                    result = DockStyle.Fill;
                    break;
                // PanelNone and any unlisted enum value both give None.
                case GadgetDockStyle.PanelNone:
                default:
                    result = DockStyle.None;
                    break;
            }
            return result;
        }

        public static GagetEntityStyle ConvertToValueType(string type)
        {
            // Upper-casing makes the match case-insensitive, so "hex" and "Hex" both give Hex. A
            // null type throws NullReferenceException here.
            string convertType = type.ToUpper();
            switch(convertType)
            {
                case "OX":
                    return GagetEntityStyle.OX;
                case "HEX":
                    return GagetEntityStyle.Hex;
                case "LAMP":
                    return GagetEntityStyle.Lamp;
                case "SWITCH":
                    return GagetEntityStyle.Switch;
                // default shares TEXT's section, so unknown names such as ColumnInfo's initial
                // "string" become Text.
                default:
                case "TEXT":
                    return GagetEntityStyle.Text; 
            }
        }
    }
}
