/*
 * Gadget docking: four edges, frame floating or main, panel fill or none.
 */
namespace TalbeNia.Shared
{
    public enum GadgetDockStyle
    {
        Top,
        Bottom,
        Left,
        Right,
        FrameFloating,
        FrameMain,
        PanelFill,
        PanelNone
    }
}
