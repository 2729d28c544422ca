/*
 * Base for OpenGL chart primitives. Render and RenderBorder do nothing unless overridden. Init
 * must run first so that m_pDevice and m_pArray are set. The static helpers switch the depth and
 * colour write masks for the colour pass and the depth pass of two-stage line drawing.
 */
using static Xceed.Chart.GraphicsGL.Module1;

namespace Xceed.Chart.GraphicsGL
{
using System.ComponentModel;
using Xceed.Chart.GraphicsCore;

public class GLPrimitive
{

	// ==========================================================================
	// constructors and destructors
	// ==========================================================================



	// ==========================================================================
	// methods
	// ==========================================================================

			[EditorBrowsable(EditorBrowsableState.Never)]
			public virtual void Render()
			{
			}

			[EditorBrowsable(EditorBrowsableState.Never)]
			public virtual void RenderBorder()
			{
			}

			/// <summary>
			/// Subclasses read m_pDevice and m_pArray in Render and RenderBorder, so calling those
			/// before Init hits null fields.
			/// </summary>
			[EditorBrowsable(EditorBrowsableState.Never)]
			public void Init( GLDevice pDevice )
			{
				m_pDevice = pDevice;
				m_pArray = pDevice.m_pVertexArray;
			}

			// ==========================================================================
			// etc...
			// ==========================================================================

			protected static void	EnableLineColorPass()
			{
				// Colour pass: lines are coloured without changing the depth buffer.
				glDepthMask( 0 );
				glColorMask( 1, 1, 1, 1 );
			}

			protected static void	EnableLineDepthPass()
			{
				// Depth pass: the same lines update depth but leave the colour untouched.
				glDepthMask( 1 );
				glColorMask( 0, 0, 0, 0 );
			}

			protected static void	EnableColorAndDepth()
			{
				// Turns both depth and colour writes back on.
				glDepthMask( 1 );
				glColorMask( 1, 1, 1, 1 );
			}

	// ==========================================================================
	// members
	// ==========================================================================
	protected GLDevice		m_pDevice;
	/// <summary>
	/// The device's shared vertex array; subclasses flush it before changing texture state.
	/// </summary>
	protected GLVertexArray	m_pArray;
}
}
