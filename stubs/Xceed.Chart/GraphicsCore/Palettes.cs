// Stand-in for the charting component's core (see the README): the palette tables that the
// OpenGL surfaces declare for 8-bit displays. The OpenGL library builds its palette itself and
// uses none of their contents.
namespace Xceed.Chart.GraphicsCore
{
    public class GeneratedPalette
    {
    }

    public class TwoToEightPalette
    {
    }

    public class OneToEightPalette
    {
    }

    public class Default20Override
    {
    }

    public class DefaultPalEntries
    {
    }
}
