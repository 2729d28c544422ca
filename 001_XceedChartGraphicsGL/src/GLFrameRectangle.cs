/*
 * Draws a rectangular frame from one-unit lines through the device's shared GLLineArray.
 * RenderBorder works from the outside in: an outer bevel, a band in the bevel-distance colour, an
 * inner bevel and a border band, each drawn only when its style or width is set. After each layer
 * it shrinks the rectangle by that layer's width before drawing the next. RenderBevel draws nested
 * light lines on the left and top and dark ones on the bottom and right, and RenderFrameSize draws
 * nested full rectangles in the colour already set. All of it runs between Activate2DLines and
 * Deactivate2DLines.
 */
using System.Drawing;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Utilities;

namespace Xceed.Chart.GraphicsGL
{
  public class GLFrameRectangle : GLRectangle
  {
    //MEMBERS

    public StandardFrameBase m_pFrameProperties;

    //CONSTRUCTORS

    //METHODS
    #region EditorBrowsableState.Never Methods

    [System.ComponentModel.EditorBrowsable( System.ComponentModel.EditorBrowsableState.Never )]
    public override void RenderBorder()
    {
      int nBevelWidth, nBevelDistance, nBorder;
      // The left edge is truncated to whole units, and the top is rounded by adding 0.5 before
      // truncating, so the one-unit steps below start from whole coordinates.
      RectangleF rcFrame = new RectangleF( (int)( Center.x - ( Dimensions.x * 0.5f ) ),
                                            (int)( Center.y - ( Dimensions.y * 0.5f ) + 0.5f ),
                                            Dimensions.x, Dimensions.y );

      Color pColorDark = new Color();
      Color pColorLight = new Color();

      this.m_pDevice.Activate2DLines( false );

      //Render Outer Style
      if( m_pFrameProperties.m_nOuterStyle != FrameBevelStyle.FRAME_BEVEL_STYLE_NONE )
      {
        // Each width passes through ClampSizeToRect against the rectangle as it stands at that
        // point, so each later layer is measured against the already shrunk rectangle.
        nBevelWidth = CommonFunctions.ClampSizeToRect( m_pFrameProperties.m_nBevelWidth, ref rcFrame );
        m_pFrameProperties.GetColorsFromOuterStyle( ref pColorDark, ref pColorLight );
        RenderBevel( ref rcFrame, nBevelWidth, ref pColorLight, ref pColorDark );
        rcFrame.Inflate( -nBevelWidth, -nBevelWidth );
      }

      //Render Bevel Distance
      if( m_pFrameProperties.m_nBevelDistance != 0 )
      {
        nBevelDistance = CommonFunctions.ClampSizeToRect( m_pFrameProperties.m_nBevelDistance, ref rcFrame );
        m_pDevice.SetColorNF( ref m_pFrameProperties.m_BevelDistanceColor );
        RenderFrameSize( rcFrame, nBevelDistance );
        rcFrame.Inflate( -nBevelDistance, -nBevelDistance );
      }

      // Render Inner Style
      if( m_pFrameProperties.m_nInnerStyle != FrameBevelStyle.FRAME_BEVEL_STYLE_NONE )
      {
        nBevelWidth = CommonFunctions.ClampSizeToRect( m_pFrameProperties.m_nBevelWidth, ref rcFrame );
        m_pFrameProperties.GetColorsFromInnerStyle( ref pColorDark, ref pColorLight );
        RenderBevel( ref rcFrame, nBevelWidth, ref pColorLight, ref pColorDark );
        rcFrame.Inflate( -nBevelWidth, -nBevelWidth );
      }

      // Render Border Selection
      if( m_pFrameProperties.m_Border.m_nWidth != 0 )
      {
        nBorder = CommonFunctions.ClampSizeToRect( m_pFrameProperties.m_Border.m_nWidth, ref rcFrame );
        // The border colour comes from ActivateFrameProperties rather than SetColorNF. The
        // rectangle is not shrunk afterwards, since nothing is drawn inside the border.
        m_pDevice.ActivateFrameProperties( m_pFrameProperties );
        RenderFrameSize( rcFrame, nBorder );
      }

      m_pDevice.Deactivate2DLines();
    }

    protected void RenderBevel( ref RectangleF prcBounds, int nSize, ref Color pColorLight, ref Color pColorDark )
    {
      float z = Center.z;
      GLLineArray pLines = m_pDevice.LineArray;

      uint nStepsLeft;
      Vector vBegin = new Vector();
      Vector vCenter = new Vector();
      Vector vEnd = new Vector();

      vBegin.x = prcBounds.Left;
      vBegin.y = prcBounds.Bottom;
      vBegin.z = z;
      vCenter.x = prcBounds.Left;
      vCenter.y = prcBounds.Top;
      vCenter.z = z;
      vEnd.x = prcBounds.Right;
      vEnd.y = prcBounds.Top;
      vEnd.z = z;

      //Lights
      m_pDevice.SetColorNF( ref pColorLight );

      // The do-while below always runs at least once, so zero or negative sizes are skipped here;
      // the flush after it then adds no lines.
      if( nSize <= 0 )
      {
        //Empty
      }
      else
      {
        nStepsLeft = (uint)( nSize );
        do
        {
          // Each step adds one left-side line and one top line, then moves all three points one
          // unit inward, so nSize 2 draws two nested corner shapes. The top line ends one unit
          // left of the corner, and the +2 below undoes that shift and adds one inward step.
          pLines.AddLine( ref vBegin, ref vCenter );
          vCenter.x = vCenter.x - 1f;
          pLines.AddLine( ref vEnd, ref vCenter );
          vBegin.x = vBegin.x + 1f;
          vBegin.y = vBegin.y - 1f;
          vCenter.x = vCenter.x + 2f;
          vCenter.y = vCenter.y + 1f;
          vEnd.x = vEnd.x - 1f;
          vEnd.y = vEnd.y + 1f;
          nStepsLeft = nStepsLeft - 1u;
        }
        while( nStepsLeft > 0u );
      }

      // Flushing here draws the light lines in the light colour before the colour switches to
      // dark.
      pLines.RenderBorder();
      vBegin.x = prcBounds.Left;
      vBegin.y = prcBounds.Bottom;
      vBegin.z = z;
      vCenter.x = prcBounds.Right;
      vCenter.y = prcBounds.Bottom;
      vCenter.z = z;
      vEnd.x = prcBounds.Right;
      vEnd.y = prcBounds.Top;
      vEnd.z = z;

      //Dark
      m_pDevice.SetColorNF( ref pColorDark );

      if( nSize <= 0 )
      {
        //Empty
      }
      else
      {
        nStepsLeft = (uint)( nSize );
        do
        {
          // The dark corner runs along the bottom and up the right side, stepping inward the same
          // way.
          pLines.AddLine( ref vBegin, ref vCenter );
          pLines.AddLine( ref vCenter, ref vEnd );
          vBegin.x = vBegin.x + 1f;
          vBegin.y = vBegin.y - 1f;
          vCenter.x = vCenter.x - 1f;
          vCenter.y = vCenter.y - 1f;
          vEnd.x = vEnd.x - 1f;
          vEnd.y = vEnd.y + 1f;
          nStepsLeft = nStepsLeft - 1u;
        }
        while( nStepsLeft > 0u );
      }

      pLines.RenderBorder();
    }

    protected void RenderFrameSize( RectangleF rcBounds, int nSize )
    {
      float z = Center.z;
      float fRight, fTop, fLeft, fBottom;
      GLLineArray pLines = this.m_pDevice.LineArray;
      fLeft = rcBounds.Left;
      fTop = rcBounds.Top;
      fRight = rcBounds.Right;
      fBottom = rcBounds.Bottom;

      if( nSize <= 0 )
      {
        //Empty
      }
      else
      {
        // Each pass draws one rectangle, then moves every side one unit inward, so nSize 3 gives
        // three nested outlines.
        uint nStepsLeft = (uint)( nSize );
        do
        {
          //Left Side
          pLines.AddLine( fLeft, fBottom, z, fLeft, fTop, z );
          //Top Side
          pLines.AddLine( fLeft, fTop, z, fRight, fTop, z );
          //Right Side
          pLines.AddLine( fRight, fTop, z, fRight, fBottom + 1f, z );
          //Bottom Side
          pLines.AddLine( fLeft, fBottom, z, fRight, fBottom, z );
          fLeft = fLeft + 1f;
          fTop = fTop + 1f;
          fRight = fRight - 1f;
          fBottom = fBottom - 1f;
          nStepsLeft = nStepsLeft - 1u;
        }
        while( nStepsLeft > 0u );
      }

      pLines.RenderBorder();
    }
    #endregion
  }
}
