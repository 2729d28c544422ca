// Stand-in for the charting component's core (see the README): colours as the renderers hand
// them to OpenGL (floats from 0 to 1), and the material that a fill effect lights with.
using System.Drawing;

namespace Xceed.Chart.GraphicsCore
{
    public struct InternalColor
    {
        public float R;
        public float G;
        public float B;
        public float A;

        public InternalColor(Color color)
        {
            R = color.R / 255f;
            G = color.G / 255f;
            B = color.B / 255f;
            A = color.A / 255f;
        }
    }

    public class Material
    {
        public InternalColor Ambient;
        public InternalColor Diffuse;
        public InternalColor Specular;
        public InternalColor Emission;
        public float Shininess;

        // Lit surfaces keep their colour: ambient light gives a darker shade of it, and a weak
        // white highlight shows the light's direction.
        public Material(Color color)
        {
            Diffuse = new InternalColor(color);
            Ambient = new InternalColor(Color.FromArgb(color.A, color.R / 2, color.G / 2, color.B / 2));
            Specular = new InternalColor(Color.FromArgb(color.A, 64, 64, 64));
            Emission = new InternalColor(Color.FromArgb(color.A, 0, 0, 0));
            Shininess = 16;
        }
    }
}
