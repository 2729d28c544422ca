/*
 * Lists three texture import modes with fixed values 0 to 2: RGB, grayscale and inverted
 * grayscale.
 */
using System.Drawing.Imaging;
using System.Windows.Forms;

using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Graphics2D;
using Xceed.Chart.Graphics2D.Shapes;
using Xceed.Chart.GraphicsGL;

namespace Xceed.Chart.GraphicsGL
{
	public enum GLTextureImportMode
	{
		timRGB = 0,
		timGrayScale = 1,
		timGrayScaleInvert = 2,
	}
}
