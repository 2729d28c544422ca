/*
 * Shared data and geometry for the axis-aligned primitives. GLAxisParallelPrimitive holds a centre
 * and full extents. GLSegmentPrimitive holds a centre and an angle sweep, and GLEdgeBar holds edge
 * flags and a percentage clamped to 0..50. GLIntersectedPrimitive cuts a pointed shape between two
 * y coordinates. PrepareRenderInfo clamps the cuts into the shape's height and works out the half
 * extents at each cut, which the intersected pyramid and cone then draw from.
 */
using static Xceed.Chart.GraphicsGL.Module1;

namespace Xceed.Chart.GraphicsGL
{
using Xceed.Chart.GraphicsCore;

	/// <summary>
	/// Dimensions are full sizes, so the box spans Center ± Dimensions/2 on each axis.
	/// </summary>
	public class GLAxisParallelPrimitive : GLPrimitive
	{
		// ==========================================================================
		// constructors and destructors
		// ==========================================================================
		// ==========================================================================
		// methods
		// ==========================================================================
		// ==========================================================================
		// etc...
		// ==========================================================================
		// ==========================================================================
		// members
		// ==========================================================================
		public Vector	Center;
		public Vector	Dimensions;
	}

	public class GLSegmentPrimitive : GLPrimitive
	{
		// ==========================================================================
		// constructors and destructors
		// ==========================================================================
		// ==========================================================================
		// methods
		// ==========================================================================

		public void SetAngles( float fBegin, float	fEnd)
		{
			// Stored as given; no order between begin and end is enforced here.
			m_fBeginAngle = fBegin;
			m_fEndAngle = fEnd;
		}

		// ==========================================================================
		// etc...
		// ==========================================================================

		/// <summary>
		/// Steps of at most one increment that cover the sweep from fBeginAngle to fEndAngle.
		/// </summary>
		protected static int GetAngleSteps(float fBeginAngle, float fEndAngle, float fIncrementAngle)
		{
			// For example, a sweep of π/2 with an increment of π/16 gives ceil(8 − 0.001) = 8. The
			// 0.001 stops a quotient such as 8.0000005 from rounding up to 9. A zero or reversed
			// sweep still gives 1.
			return System.Math.Max(1, (int)System.Math.Ceiling((fEndAngle - fBeginAngle) / fIncrementAngle - 0.001f));
		}

		// ==========================================================================
		// members
		// ==========================================================================

		public Vector	Center;

		protected float	m_fBeginAngle;
		protected float	m_fEndAngle;
	}

	public class GLEdgeBar : GLAxisParallelPrimitive
	{
		// ==========================================================================
		// constructors and destructors
		// ==========================================================================
		// ==========================================================================
		// methods
		// ==========================================================================
		// ==========================================================================
		// properties
		// ==========================================================================

		public int EdgePercent
		{
			get	{ return m_nEdgePercent;}
			set	{ 
					// Clamps to 0..50: a negative value becomes 0 and anything over 50 becomes 50.
					if(value<0) value=0;
					else if(value>50) value=50;
					m_nEdgePercent = value;
				}
		}
		// ==========================================================================
		// etc...
		// ==========================================================================
		// ==========================================================================
		// members
		// ==========================================================================

		public bool		m_bHasTopEdge;
		public bool		m_bHasBottomEdge;

		protected int	m_nEdgePercent;
	}

	public class GLIntersectedPrimitive : GLAxisParallelPrimitive
	{
        /// <summary>
        /// Fills ri with the two clamped cut heights (m_fIntersect1 lower, m_fIntersect2 upper). It
        /// also fills the half extents at the upper cut (MulX1/MulZ1) and at the lower cut
        /// (MulX2/MulZ2).
        /// </summary>
        protected unsafe void PrepareRenderInfo(GLIntersectedPrimitiveInfo* ri)
        {
            // check y coordinates intersection...
            float ty2 = Dimensions.y * 0.5f + Center.y;			// upper bound
            float ty1 = Center.y - Dimensions.y * 0.5f;			// lower bound

            float ti1;
            // ti1 is the smaller cut and ti2 the larger, so the order of m_fIntersectCoord1 and
            // m_fIntersectCoord2 does not matter.
            if (m_fIntersectCoord1 < m_fIntersectCoord2) ti1 = m_fIntersectCoord1; else ti1 = m_fIntersectCoord2;
            float ti2;
            if (m_fIntersectCoord1 > m_fIntersectCoord2) ti2 = m_fIntersectCoord1; else ti2 = m_fIntersectCoord2;

            // Together with the next two statements this clamps both cuts into [ty1, ty2]. For
            // example, with bounds 0..10, cuts 12 and −3 give 0 and 10, and cuts 15 and 20 both
            // collapse to 10.
            if (ti1 > ty2) ti1 = ty2;
            if (ti2 < ty1) ti2 = ty1;

            // Afterwards m_fIntersect1 ≤ m_fIntersect2 whenever ty1 ≤ ty2.
            ri->m_fIntersect1 = ((ti1 > ty1) ? ti1 : ty1);
            ri->m_fIntersect2 = ((ti2 < ty2) ? ti2 : ty2);



            // With zero height there is no slope, and dividing by Dimensions.y below would fail.
            // Instead, one cut gets the full half size and the other gets zero: the upper cut when
            // inverted, the lower one otherwise.
            if (Dimensions.y == 0)		// not pyramid, cylinder or cone!
            {
                if (m_bInverted)
                {
                    // rx coordinates
                    ri->m_fIntersectMulX1 = Dimensions.x * 0.5f;
                    ri->m_fIntersectMulZ1 = Dimensions.z * 0.5f;
                    ri->m_fIntersectMulX2 = 0;
                    ri->m_fIntersectMulZ2 = 0;
                }
                else
                {
                    // rx coordinates
                    ri->m_fIntersectMulX1 = 0;
                    ri->m_fIntersectMulZ1 = 0;
                    ri->m_fIntersectMulX2 = Dimensions.x * 0.5f;
                    ri->m_fIntersectMulZ2 = Dimensions.z * 0.5f;
                }
            }
            else								// pyramid, cylinder or cone!
            {
                float t1, t2;

                // Half width per unit of distance from the apex. For example, Dimensions (4, 10,
                // 2) gives 0.2, and 10 units from the apex the half width is 2, half of 4.
                float pyramid_x_mul = Dimensions.x / (Dimensions.y * 2);
                float pyramid_z_mul = Dimensions.z / (Dimensions.y * 2);

                if (m_bInverted)
                {
                    float z;

                    // The inverted apex is at the bottom (ty1), so the extents grow with height
                    // above ty1. The upper cut (m_fIntersect2) gets the Mul1 values.
                    z = ri->m_fIntersect2 - ty1;
                    ri->m_fIntersectMulX1 = pyramid_x_mul * z;
                    ri->m_fIntersectMulZ1 = pyramid_z_mul * z;

                    // calculate rx coordinate intersection...
                    z = ri->m_fIntersect1 - ty1;
                    ri->m_fIntersectMulX2 = pyramid_x_mul * z;
                    ri->m_fIntersectMulZ2 = pyramid_z_mul * z;
                }
                else
                {
                    // calculate rx coordinate intersection...
                    t1 = ty2 - ri->m_fIntersect2;
                    ri->m_fIntersectMulX1 = pyramid_x_mul * t1;
                    ri->m_fIntersectMulZ1 = pyramid_z_mul * t1;


                    t2 = ty2 - ri->m_fIntersect1;
                    ri->m_fIntersectMulX2 = pyramid_x_mul * t2;
                    ri->m_fIntersectMulZ2 = pyramid_z_mul * t2;
                }
            }
        }

		// ==========================================================================
		// constructors and destructors
		// ==========================================================================
		// ==========================================================================
		// methods
		// ==========================================================================
		// ==========================================================================
		// etc...
		// ==========================================================================
		// ==========================================================================
		// members
		// ==========================================================================

		public float	m_fIntersectCoord1;
		public float	m_fIntersectCoord2;
		/// <summary>
		/// Chooses whether the apex lies at the bottom (true) or the top in PrepareRenderInfo.
		/// </summary>
		public bool		m_bInverted;
	}
}
