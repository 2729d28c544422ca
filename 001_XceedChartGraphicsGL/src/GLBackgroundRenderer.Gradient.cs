using System.Drawing;
using System.Drawing.Drawing2D;

using Xceed.Chart.Graphics2D;
using Xceed.Chart.GraphicsCore;

namespace Xceed.Chart.GraphicsGL
{
  public partial class GLBackgroundRenderer
  {
    /// <summary>
    /// Fills the surface with a quad whose corners take the gradient's colours, so GL blends
    /// them across it. The quad reaches one unit past each edge, as the texture background does.
    /// </summary>
    protected void RenderGradientBackground( FillEffectBase pFillEffect
      )
    {
      Size surfaceDimensions = m_pDevice.m_RenderSurface.SurfaceDimensions;

      // The share of the end colour at the top left, bottom left, bottom right and top right
      // corners.
      float[] arrEndShare;
      switch (pFillEffect.m_GradientMode)
      {
        case LinearGradientMode.Horizontal:
          arrEndShare = new float[] { 0, 0, 1, 1 };
          break;
        case LinearGradientMode.Vertical:
          arrEndShare = new float[] { 0, 1, 1, 0 };
          break;
        case LinearGradientMode.ForwardDiagonal:
          arrEndShare = new float[] { 0, 0.5f, 1, 0.5f };
          break;
        default:
          arrEndShare = new float[] { 0.5f, 1, 0.5f, 0 };
          break;
      }

      m_pDevice.SetTexture(null, null, true);

      Module1.glBegin(7/*GL_QUADS*/);
      for (int i = 0; i < 4; i++)
      {
        Color begin = pFillEffect.m_Color;
        Color end = pFillEffect.m_EndColor;
        float fEnd = arrEndShare[i] * 0.003921569f;
        float fBegin = 0.003921569f - fEnd;

        Module1.glColor3f(begin.R * fBegin + end.R * fEnd,
          begin.G * fBegin + end.G * fEnd,
          begin.B * fBegin + end.B * fEnd);
        Module1.glVertex3f((i < 2) ? -1 : surfaceDimensions.Width + 1,
          (i == 0 || i == 3) ? -1 : surfaceDimensions.Height + 1,
          0.5f);
      }
      Module1.glEnd();
    }

    /// <summary>
    /// A frame that is not an image frame is a standard frame.
    /// </summary>
    protected void RenderStandardFrame( Frame     pFrame,
                                        Rectangle rcSurface
      )
    {
      RenderStandardFrame((StandardFrameBase)pFrame, rcSurface);
    }
  }
}
