// Stand-in for the charting component's core (see the README): the kinds and modes that the
// devices and their renderers switch on. Some values stand under two names, the ones that the
// different parts of the drawing code use.
namespace Xceed.Chart.GraphicsCore
{
    public enum DeviceRenderMode
    {
        // The normal render into a window or bitmap.
        WINDOW_RENDERING,
        // The render of the image map, where each object is drawn in its own flat colour.
        SELECTION_RENDERING,
        Drawing = SELECTION_RENDERING,
        Picking = SELECTION_RENDERING,
    }

    public enum RenderDevice
    {
        GDI_DEVICE,
        GL_DEVICE,
    }

    // Transparent objects are drawn in a pass of their own after the solid ones.
    public enum RenderPass
    {
        RENDER_PASS_SOLID,
        RENDER_PASS_ALPHA,
    }

    public enum FillEffectType
    {
        COLOR_FILLEFFECT,
        Plain = COLOR_FILLEFFECT,
        Gradient,
        PICTURE_FILLEFFECT,
    }

    // How a fill's image lies in the area: Normal stretches it over the area, Centered puts it
    // in the middle at its own size with the fill's colour around it.
    public enum MapLayout
    {
        Normal,
        Centered,
    }

    public enum BackplaneStyle
    {
        Rectangle,
        Ellipse,
        Circle,
        CutEdgeRect,
        SmoothEdgeRect,
    }

    public enum FrameType
    {
        None,
        Standard,
    }

    public enum FrameBevelStyle
    {
        FRAME_BEVEL_STYLE_NONE,
        FRAME_BEVEL_STYLE_RAISED,
        FRAME_BEVEL_STYLE_SUNKEN,
    }

    // Rounded frames are drawn over the scene; metal and wood frames are plates under it.
    public enum ImageFrameType
    {
        Rounded,
        Metal,
        Wood,
    }

    public enum ImageFrameCornerType
    {
        left_top,
        right_top,
        left_bottom,
        right_bottom,
        IFCT_LeftUpper = left_top,
        IFCT_RightUpper = right_top,
        IFCT_LeftLower = left_bottom,
        IFCT_RightLower = right_bottom,
    }

    public enum ImageFrameEdgeType
    {
        top,
        right,
        bottom,
        left,
        IFT_Top = top,
        IFT_Right = right,
        IFT_Bottom = bottom,
        IFT_Left = left,
    }
}
