/*
 * Supplies the shared font collection with GL2DFont objects for the GL device, built from the
 * requested name, size, style, unit, character set and vertical flag.
 */
using System.Drawing;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Graphics2D;
using System.Runtime.InteropServices;

namespace Xceed.Chart.GraphicsGL
{
  [ClassInterface(ClassInterfaceType.AutoDual)]
  public class GLFontCollection : SharedFontCollection
  {
    public GLFontCollection(GLDevice pDevice):base( pDevice )
    {
    }

    protected override SharedFont CreateSharedFont( string psFontName, float emSize, FontStyle style, GraphicsUnit unit, byte gdiCharSet, [MarshalAs(UnmanagedType.U1)] bool gdiVerticalFont )
    {
      GL2DFont pfont;

      pfont = new GL2DFont ( m_GraphicsDevice, psFontName, emSize, style, unit, gdiCharSet, gdiVerticalFont );
      // Create runs here, so every font the collection hands out has already been created.
      pfont.Create();

      return pfont;
    }
  }// class GLFontCollection
}
