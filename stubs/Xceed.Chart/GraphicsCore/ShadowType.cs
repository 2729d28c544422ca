// Stand-in for the charting component's core (see the README): the shadow kinds, under the
// names that the program (None) and the OpenGL back end (shadowtNone) use.
namespace Xceed.Chart.GraphicsCore
{
    public enum ShadowType
    {
        None = 0,
        shadowtNone = None,
        // A shadow in one colour, moved by its offset, with a soft edge.
        Solid,
    }
}
