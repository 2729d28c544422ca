using static Xceed.Chart.GraphicsGL.Module1;

namespace Xceed.Chart.GraphicsGL
{
	using System.ComponentModel;

	public partial class GLCone : GLAxisParallelPrimitive
	{
		// ==========================================================================
		// constructors and destructors
		// ==========================================================================

		public GLCone()
		{
			// Upright cones default to 17 and inverted cones to 16.
			m_nLevelOfDetail = 17;
		}
		// ==========================================================================
		// methods
		// ==========================================================================

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void Render()
		{
			if(m_pDevice.CurrentTexture == null)
			{
				DrawConeAndBase();
			}
			else
			{
				// Pending arrays are drawn before the texture faces change, so earlier geometry
				// keeps the texture it was given.
				m_pArray.FlushArrays();

				SetConeTextureFace();
				DrawCone();
				// The base gets its own texture mapping, so the side is flushed before the base
				// face is set.
				m_pArray.FlushArraysNC();
				SetBaseTextureFace();
				DrawBase();
			}
		}
		// ==========================================================================
		// properties
		// ==========================================================================

		public int LevelOfDetail
		{
			get	{ return m_nLevelOfDetail; }
			set
			{
				// Clamped to 1..85; zero is kept out because the increment angle divides by this
				// value.
				if ( value <= 0 )
					value = 1;
				else
				if ( value > 85 )
					value = 85;
				m_nLevelOfDetail = value;
			}

		}
		// ==========================================================================
		// etc...
		// ==========================================================================

		protected float	GetIncrementAngleFromLOD()
		{
			// Step angle is pi/LOD. Example: LOD 17 gives about 0.185 rad.
			return 3.14159265f / m_nLevelOfDetail;
		}
		// ==========================================================================
		// members
		// ==========================================================================

		protected int	m_nLevelOfDetail;
	}

	public partial class GLInvertedCone : GLAxisParallelPrimitive
	{
		// ==========================================================================
		// constructors and destructors
		// ==========================================================================
		public GLInvertedCone()
		{
			m_nLevelOfDetail = 16;
		}
		// ==========================================================================
		// methods
		// ==========================================================================

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void Render()
		{
			if(m_pDevice.CurrentTexture == null)
			{
				DrawConeAndBase();
			}
			else
			{
				m_pArray.FlushArrays();

				SetConeTextureFace();
				DrawCone();
				m_pArray.FlushArraysNC();
				SetBaseTextureFace();
				DrawBase();
			}
		}
		// ==========================================================================
		// properties
		// ==========================================================================

		public int LevelOfDetail
		{
			get	{return m_nLevelOfDetail; }
			set
			{
				if ( value <= 0 )
					value = 1;
				else
				if ( value > 85 )
					value = 85;
				m_nLevelOfDetail = value;
			}
		}
		// ==========================================================================
		// etc...
		// ==========================================================================

		protected float GetIncrementAngleFromLOD()
		{
			return 3.14159265f / m_nLevelOfDetail;
		}
		// ==========================================================================
		// members
		// ==========================================================================

		protected int	m_nLevelOfDetail;
	}

	public class GLIntersectedCone : GLIntersectedPrimitive
	{
		// ==========================================================================
		// constructors and destructors
		// ==========================================================================
		public GLIntersectedCone()
		{
			m_nLevelOfDetail = 17;
		}
		// ==========================================================================
		// properties
		// ==========================================================================

		public int LevelOfDetail
		{
			get	{return m_nLevelOfDetail; }
			set
			{
				if ( value <= 0 )
					value = 1;
				else
				if ( value > (85*2))
					value = (85*2);
				m_nLevelOfDetail = value;
			}
		}

		// ==========================================================================
		// etc...
		// ==========================================================================
			protected float GetIncrementAngleFromLOD()
			{
				return 3.14159265f / m_nLevelOfDetail;
			}
		// ==========================================================================
		// members
		// ==========================================================================
		protected int	m_nLevelOfDetail;
	}
}
