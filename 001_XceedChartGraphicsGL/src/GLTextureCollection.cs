using System.Drawing;
using System.Runtime.InteropServices;
using Xceed.Chart.GraphicsCore;

namespace Xceed.Chart.GraphicsGL
{
  [ClassInterface(ClassInterfaceType.AutoDual)]
  public class GLTextureCollection : SharedObjectCollection
  {
    public GLTextureCollection( GLDevice pDevice ) : base ( pDevice )
    {
    }

    /// <summary>
    /// Builds a GL texture from the fill's bitmap at its best size. The fill type object is
    /// disposed here once the texture is built.
    /// </summary>
    public GLTexture CreateTexture ( FillEffectBase pFillEffect )
    {
      Bitmap bitmap;
      FillType pFillEnhancement;

      Color clrBorderColor = new Color();
      GLTexture result;
      bool bHasBorder;

      if ( pFillEffect.NeedsBorderColor () )
      {
        clrBorderColor = pFillEffect.GetColor();
        // When the fill requires a border color, the texture would actually be a realy
        // small bitmap instead of having a black border around with a surface at the center
        bHasBorder = true;
      }
      else
      {
        // Black is passed only as a placeholder colour, and bHasBorder is false in this case.
        clrBorderColor = Color.Black;
        bHasBorder = false;
      }


      pFillEnhancement = pFillEffect.GetFillType ();
      Size szBestSize = pFillEnhancement.GetBestSize ();

      bitmap = pFillEnhancement.GetBitmap ( szBestSize, System.Drawing.Imaging.PixelFormat.Format32bppArgb );

      result = new GLTexture ( this.m_GraphicsDevice );
      Rectangle tRectangle = new Rectangle ( 0,0,bitmap.Width, bitmap.Height );
      result.CreateFromBitmap ( bitmap, ref tRectangle, bHasBorder,  clrBorderColor );
      pFillEnhancement.Dispose();

      return result;
    }
  }
}
