using System;

namespace Xceed.Chart.GraphicsGL
{
  /// <summary>
  /// 2D variant of the smooth-edge rectangle that draws its rounded corners as circle segments.
  /// </summary>
  public class GLSmoothEdgeRect2D : GLSmoothEdgeRect
  {
    //CONSTRUCTORS

    public GLSmoothEdgeRect2D()
    {
    }

    //METHODS

    protected unsafe void DrawCircleSegment( GLInternalVector* vc, float fBeginAngle, float fEndAngle, float fIncrement, float fRad )
    {
      // Fan with its hub at vc. Y is subtracted, so increasing angles move toward smaller y. The
      // last vertex is placed exactly on fEndAngle, so the arc closes even when the steps do not
      // divide the range evenly.
      C_OpenGl.glBegin( (uint)All.TriangleFan );
      C_OpenGl.glVertex3f( vc->x, vc->y, vc->z );
      float y, x;
      if( fBeginAngle < fEndAngle )
      {
        do
        {
          x = (float)Math.Cos( fBeginAngle ) * fRad + vc->x;
          y = vc->y - (float)Math.Sin( fBeginAngle ) * fRad;
          C_OpenGl.glVertex3f( x, y, vc->z );
          fBeginAngle += fIncrement;
        }
        while( fBeginAngle < fEndAngle );
      }
      x = (float)Math.Cos( fEndAngle ) * fRad + vc->x;
      y = vc->y - (float)Math.Sin( fEndAngle ) * fRad;
      C_OpenGl.glVertex3f( x, y, vc->z );
      C_OpenGl.glEnd();
    }

    /// <summary>
    /// Emits arc vertices only, with no glBegin or glEnd, so the caller must open and close the
    /// primitive. The end vertex is always emitted exactly on fEndAngle.
    /// </summary>
    protected unsafe void DrawBorderSegment( GLInternalVector* vc, float fBeginAngle, float fEndAngle, float fIncrement, float fRad )
    {
      float y, x;

      if( fBeginAngle < fEndAngle )
      {
        // Reads x, y and z as consecutive floats starting at vc, which relies on that field layout
        // of GLInternalVector.
        float* vcc = (float*)vc;
        float* vcy = vcc + 1;
        float* vcz = vcc + 2;
        do
        {
          x = (float)Math.Cos( fBeginAngle ) * fRad + *vcc;
          y = *vcy - (float)Math.Sin( fBeginAngle ) * fRad;
          C_OpenGl.glVertex3f( x, y, *vcz );
          fBeginAngle = fBeginAngle + fIncrement;
        }
        while( fBeginAngle < fEndAngle );
      }
      x = (float)Math.Cos( fEndAngle ) * fRad + vc->x;
      y = vc->y - (float)Math.Sin( fEndAngle ) * fRad;
      C_OpenGl.glVertex3f( x, y, vc->z );
    }
  }
}
