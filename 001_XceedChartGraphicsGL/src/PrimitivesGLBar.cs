/*
 * Draws boxes, pyramids, inverted pyramids and cut pyramids in immediate-mode OpenGL. Each Render
 * or RenderBorder call builds the corners on the stack from unit coordinates scaled by Dimensions
 * about Center, so the current fields are used every time. When a texture is active, pending
 * vertex arrays are flushed and box texture planes are set per face through
 * GLCylinder.SetBoxTextureFace before that face is drawn. Wire outlines follow the same two-pass
 * line scheme as the other primitives.
 */
using System.ComponentModel;
using System.Runtime.InteropServices;
using Xceed.Chart.GraphicsCore;
using static Xceed.Chart.GraphicsGL.Module1;

namespace Xceed.Chart.GraphicsGL
{
public class GLBar : GLAxisParallelPrimitive
{
		// ==========================================================================
		// constructors and destructors
		// ==========================================================================

		public GLBar()
		{
			// Face normals in face order: front (+z), right (+x), back (−z), left (−x), top (+y),
			// bottom (−y). Render pairs normal n with indices 4n..4n+3.
			m_BarNormalVectors	= new Vector[6];
			m_BarNormalVectors[0].SetXYZ( 0, 0, +1 );
			m_BarNormalVectors[1].SetXYZ( +1, 0, 0 );
			m_BarNormalVectors[2].SetXYZ( 0, 0, -1 );
			m_BarNormalVectors[3].SetXYZ( -1, 0, 0 );
			m_BarNormalVectors[4].SetXYZ( 0, +1, 0 );
			m_BarNormalVectors[5].SetXYZ( 0, -1, 0 );

		    // Six faces of four corners each, indexing the eight corners from InitVertices (0..3
		    // at front z, 4..7 at back z). For example, front 0,2,3,1 runs (−,−),(+,−),(+,+),(−,+)
		    // in x,y, counterclockwise seen from +z.
		    m_BarVertexIndices = new byte[24];

			m_BarVertexIndices[0]	= 0;
			m_BarVertexIndices[1]	= 2;
			m_BarVertexIndices[2]	= 3;
			m_BarVertexIndices[3]	= 1;
			m_BarVertexIndices[4]	= 2;
			m_BarVertexIndices[5]	= 4;
			m_BarVertexIndices[6]	= 5;
			m_BarVertexIndices[7]	= 3;
			m_BarVertexIndices[8]	= 4;
			m_BarVertexIndices[9]	= 6;
			m_BarVertexIndices[10]	= 7;
			m_BarVertexIndices[11]	= 5;
			m_BarVertexIndices[12]	= 6;
			m_BarVertexIndices[13]	= 0;
			m_BarVertexIndices[14]	= 1;
			m_BarVertexIndices[15]	= 7;
			m_BarVertexIndices[16]	= 1;
			m_BarVertexIndices[17]	= 3;
			m_BarVertexIndices[18]	= 5;
			m_BarVertexIndices[19]	= 7;
			m_BarVertexIndices[20]	= 2;
			m_BarVertexIndices[21]	= 0;
			m_BarVertexIndices[22]	= 6;
			m_BarVertexIndices[23]	= 4;

			// Both tables are read through pointers, so they stay pinned.
			m_hBarVertexIndices = GCHandle.Alloc(m_BarVertexIndices, GCHandleType.Pinned);
			m_hBarNormalVectors = GCHandle.Alloc(m_BarNormalVectors, GCHandleType.Pinned);
			unsafe
			{
				m_pBarVertexIndices = (byte*)m_hBarVertexIndices.AddrOfPinnedObject();
				m_pBarNormalVectors = (GLInternalVector*)m_hBarNormalVectors.AddrOfPinnedObject();
			}
		}

		/// <summary>
		/// Unpins both tables; the raw pointers are not valid after this.
		/// </summary>
		~GLBar()
		{
			m_hBarVertexIndices.Free();
			m_hBarNormalVectors.Free();
		}
		// ==========================================================================
		// methods
		// ==========================================================================

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override unsafe void Render()
		{
			// Eight corners rebuilt from the current Center and Dimensions on every call.
			GLInternalVector* v = stackalloc GLInternalVector[8];
			InitVertices(v);

			for (int nFace = 0; nFace < 6; nFace++)
			{
				// Front and back take the texture planes of the front, the sides those of the
				// side and top and bottom those of the top.
				if (m_pDevice.CurrentTexture != null)
				{
					// Pending array geometry is drawn before the texture planes change under it.
					// For example, nFace 3 (left) maps to 3 % 2 * 2 = 2.
					m_pArray.FlushArrays();
					GLCylinder.SetBoxTextureFace(m_pDevice, Center, Dimensions, (nFace >= 4) ? 1 : nFace % 2 * 2);
				}

				// One flat-shaded quad per face: one normal, then four corners looked up through
				// the index table.
				glBegin(7/*GL_QUADS*/);
				EmitNormal(m_pBarNormalVectors + nFace);
				for (int i = 0; i < 4; i++)
					EmitVertex(v + m_pBarVertexIndices[nFace * 4 + i]);
				glEnd();
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public override unsafe void RenderBorder()
		{
			GLInternalVector* v = stackalloc GLInternalVector[8];
			InitVertices(v);

			if(m_pDevice.m_bRenderLinesOnTwoStages)
			{
				EnableLineColorPass();
				WireBorders(v);
				EnableLineDepthPass();
			}

			WireBorders(v);
		}

		/// <summary>
		/// The outlines of the front and back faces, and of the right and left faces the edges along
		/// the depth.
		/// </summary>
		protected unsafe void WireBorders(GLInternalVector* v)
		{
			for (int nFace = 0; nFace < 4; nFace++)
			{
				// Front and back (faces 0 and 2) are closed loops. The side faces drawn as line
				// pairs give the four depth edges; for example, face 1 draws 2–4 and 5–3.
				glBegin((nFace % 2 == 0) ? GL_LINE_LOOP : GL_LINES);
				for (int i = 0; i < 4; i++)
					EmitVertex(v + m_pBarVertexIndices[nFace * 4 + i]);
				glEnd();
			}
		}
		// ==========================================================================
		// etc...
		// ==========================================================================
		// ==========================================================================
		// members
		// ==========================================================================

		internal byte[]	m_BarVertexIndices;
        internal unsafe byte* m_pBarVertexIndices;
		internal Vector[]	m_BarNormalVectors;
		internal unsafe GLInternalVector*	m_pBarNormalVectors;
		internal GCHandle	m_hBarVertexIndices;
		internal GCHandle	m_hBarNormalVectors;

		/// <summary>
		/// Fills v with the eight box corners. For example, Center (0,0,0) and Dimensions (2,4,6)
		/// give v[0] = (−1,−2,3) and v[7] = (−1,2,−3).
		/// </summary>
		protected unsafe void InitVertices(GLInternalVector* v)
		{
			GLInternalVector *p;
			uint c;
			float z;

			p = v;

			// The unit x,y pattern repeats for the back four, but in the order that makes the
			// index table wind each face outward.
			p->x = -0.5f;
			p->y = -0.5f;
			p++;
				p->x = -0.5f;
				p->y = +0.5f;
				p++;
			p->x = +0.5f;
			p->y = -0.5f;
			p++;
				p->x = +0.5f;
				p->y = +0.5f;
				p++;
			p->x = +0.5f;
			p->y = -0.5f;
			p++;
				p->x = +0.5f;
				p->y = +0.5f;
				p++;
			p->x = -0.5f;
			p->y = -0.5f;
			p++;
				p->x = -0.5f;
				p->y = +0.5f;
				p++;

			p = v;

			// The first four corners sit on the front plane Center.z + Dimensions.z/2.
			z = Dimensions.z * 0.5f + Center.z;

			c = 4;
			// c is decremented before the test, so the body runs exactly four times.
			do
			{
				p->x = Dimensions.x * p->x + Center.x;
				p->y = Dimensions.y * p->y + Center.y;
				p->z = z;
				p++;
			} while (--c > 0);

			// p has advanced to v[4], so this loop places the back four corners.
			z = Center.z - Dimensions.z * 0.5f;

			c = 4;
			do
			{
				p->x = Dimensions.x * p->x + Center.x;
				p->y = Dimensions.y * p->y + Center.y;
				p->z = z;
				p++;
			} while (--c > 0);
		}
	}

public class GLPyramid : GLAxisParallelPrimitive
{
    // ==========================================================================
    // constructors and destructors
    // ==========================================================================
    // ==========================================================================
    // methods
    // ==========================================================================

    [EditorBrowsable(EditorBrowsableState.Never)]
    public override unsafe void Render()
    {
        // Four base corners followed by the apex, as InitVertices lays them out.
        GLInternalVector* v = stackalloc GLInternalVector[5];
        InitVertices(v);
        DrawPyramid(m_pDevice, Center, Dimensions, v, false);
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public override unsafe void RenderBorder()
    {
        GLInternalVector* v = stackalloc GLInternalVector[5];
        InitVertices(v);

        if (m_pDevice.m_bRenderLinesOnTwoStages)
        {
            EnableLineColorPass();
            WirePyramid(v);
            EnableLineDepthPass();
        }

        WirePyramid(v);
    }

    /// <summary>
    /// The four sides from the square v[0..3] to the apex v[4], and the square. The apex of an
    /// inverted pyramid is below the square, so its faces wind the other way.
    /// </summary>
    internal static unsafe void DrawPyramid(GLDevice pDevice, Vector vCenter, Vector vDimensions, GLInternalVector* v, bool bInverted)
    {
        // Side i joins base corners i and i+1 with the apex. Texture faces alternate 0, 2, 0, 2
        // for front, right, back, left. Inverting swaps the two base corners so the face still
        // winds outward.
        for (int i = 0; i < 4; i++)
        {
            if (bInverted)
                DrawFace(pDevice, vCenter, vDimensions, i % 2 * 2, v, (i + 1) % 4, i, 4);
            else
                DrawFace(pDevice, vCenter, vDimensions, i % 2 * 2, v, i, (i + 1) % 4, 4);
        }

        // The normal base is at the bottom, so 0,3,2,1 faces down. The inverted base is on top,
        // where 0,1,2,3 faces up; for example, (v1−v0)×(v2−v1) = (2,0,0)×(0,0,−2) = (0,4,0).
        if (bInverted)
            DrawFace(pDevice, vCenter, vDimensions, 1, v, 0, 1, 2, 3);
        else
            DrawFace(pDevice, vCenter, vDimensions, 1, v, 0, 3, 2, 1);
    }

    /// <summary>
    /// The square v[0..3] and the edges from it to the apex v[4].
    /// </summary>
    internal static unsafe void WirePyramid(GLInternalVector* v)
    {
        // The base outline as a loop, then one line from each base corner to the apex.
        glBegin(GL_LINE_LOOP);
        for (int i = 0; i < 4; i++)
            EmitVertex(v + i);
        glEnd();

        glBegin(GL_LINES);
        for (int i = 0; i < 4; i++)
        {
            EmitVertex(v + i);
            EmitVertex(v + 4);
        }
        glEnd();
    }

    /// <summary>
    /// A flat face through the corners of v at the indices given, counterclockwise seen from
    /// outside. Its normal is Newell's, which holds when corners meet (a cut at the apex). With a
    /// texture the face takes the planes of the box face nTextureFace (see
    /// GLCylinder.SetBoxTextureFace).
    /// </summary>
    internal static unsafe void DrawFace(GLDevice pDevice, Vector vCenter, Vector vDimensions, int nTextureFace, GLInternalVector* v, params int[] arrCorners)
    {
        GLInternalVector vNormal;

        ZeroVector(&vNormal);
        for (int i = 0; i < arrCorners.Length; i++)
        {
            GLInternalVector* p = v + arrCorners[i];
            GLInternalVector* q = v + arrCorners[(i + 1) % arrCorners.Length];

            // Newell's sums. For the triangle (0,0,0),(1,0,0),(0,1,0) only the middle edge adds to
            // z, giving (1−0)(0+1) = 1, a +z normal for a counterclockwise turn. A repeated corner
            // gives a zero-length edge that adds nothing.
            vNormal.x += (p->y - q->y) * (p->z + q->z);
            vNormal.y += (p->z - q->z) * (p->x + q->x);
            vNormal.z += (p->x - q->x) * (p->y + q->y);
        }
        NormalizeVector(&vNormal);

        // Each face can get its own texture planes, so pending arrays are flushed before every
        // change.
        if (pDevice.CurrentTexture != null)
        {
            pDevice.m_pVertexArray.FlushArrays();
            GLCylinder.SetBoxTextureFace(pDevice, vCenter, vDimensions, nTextureFace);
        }

        // One polygon with as many corners as arrCorners lists.
        glBegin(9/*GL_POLYGON*/);
        EmitNormal(&vNormal);
        for (int i = 0; i < arrCorners.Length; i++)
            EmitVertex(v + arrCorners[i]);
        glEnd();
    }
    // ==========================================================================
    // etc...
    // ==========================================================================

    protected unsafe void InitVertices(GLInternalVector* v)
    {
        GLInternalVector* p;
        uint c;

        p = v;

        // Base corners at y = −0.5 in the order front left, front right, back right, back left,
        // with front at +z.
        p->x = -0.5f;
        p->y = -0.5f;
        p->z = +0.5f;
        p++;

        p->x = +0.5f;
        p->y = -0.5f;
        p->z = +0.5f;
        p++;

        p->x = +0.5f;
        p->y = -0.5f;
        p->z = -0.5f;
        p++;

        p->x = -0.5f;
        p->y = -0.5f;
        p->z = -0.5f;
        p++;

        // The apex sits above the middle of the base.
        p->x = 0;
        p->y = +0.5f;
        p->z = 0;
        p++;

        p = v;

        // update coordinates...
        c = 5;
        // All five points, the apex included, are scaled by Dimensions and moved to Center.
        do
        {
            p->x = Dimensions.x * p->x + Center.x;
            p->y = Dimensions.y * p->y + Center.y;
            p->z = Dimensions.z * p->z + Center.z;
            p++;
        } while (--c > 0);
    }
}

public class GLInvertedPyramid : GLAxisParallelPrimitive
{
    // ==========================================================================
    // constructors and destructors
    // ==========================================================================
    // ==========================================================================
    // methods
    // ==========================================================================

    [EditorBrowsable(EditorBrowsableState.Never)]
    public override unsafe void Render()
    {
        // Same corner layout as GLPyramid, but the base is on top, so DrawPyramid reverses the
        // winding.
        GLInternalVector* v = stackalloc GLInternalVector[5];
        InitVertices(v);
        GLPyramid.DrawPyramid(m_pDevice, Center, Dimensions, v, true);
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public override unsafe void RenderBorder()
    {
        GLInternalVector* v = stackalloc GLInternalVector[5];
        InitVertices(v);

        if (m_pDevice.m_bRenderLinesOnTwoStages)
        {
            EnableLineColorPass();
            GLPyramid.WirePyramid(v);
            EnableLineDepthPass();
        }

        GLPyramid.WirePyramid(v);
    }
    // ==========================================================================
    // etc...
    // ==========================================================================

    protected unsafe void InitVertices(GLInternalVector* v)
    {
        GLInternalVector* p;
        uint c;

        p = v;

        // The base is at y = +0.5 here and the apex at y = −0.5, in the same corner order as
        // GLPyramid.
        p->x = -0.5f;
        p->y = +0.5f;
        p->z = +0.5f;
        p++;

        p->x = +0.5f;
        p->y = +0.5f;
        p->z = +0.5f;
        p++;

        p->x = +0.5f;
        p->y = +0.5f;
        p->z = -0.5f;
        p++;
        p->x = -0.5f;
        p->y = +0.5f;
        p->z = -0.5f;
        p++;
        p->x = 0;
        p->y = -0.5f;
        p->z = 0;
        p++;

        p = v;

        // update coordinates...
        c = 5;
        do
        {
            p->x = Dimensions.x * p->x + Center.x;
            p->y = Dimensions.y * p->y + Center.y;
            p->z = Dimensions.z * p->z + Center.z;
            p++;
        } while (--c > 0);
    }
}

public class GLIntersectedPyramid : GLIntersectedPrimitive
{



// Public member functions
// =======================

[EditorBrowsable(EditorBrowsableState.Never)]
public override unsafe void Render()
{
  // Eight corners: four on the lower cut and four on the upper cut.
  GLIntersectedPyramidInfo ri;
  GLInternalVector* v = stackalloc GLInternalVector[8];

  PrepareRenderInfo((GLIntersectedPrimitiveInfo*)&ri);
  // PrepareRenderInfo must run first, since PrepareCoordinates reads the half extents it fills.
  PrepareCoordinates(&ri);

  // The corners of the lower cut (0..3) and of the upper cut (4..7), round from the front left
  // as the pyramid's base.
  for (int i = 0; i < 4; i++)
  {
    // Corners 1 and 2 are on the right and corners 0 and 1 at the front, so 0..3 run front left,
    // front right, back right, back left.
    bool bRight = (i == 1 || i == 2);

    SetVector(v + i, bRight ? ri.m_fXMax3 : ri.m_fXMin3, ri.m_fIntersect1, (i < 2) ? ri.m_fZMax3 : ri.m_fZMin3);
    SetVector(v + i + 4, bRight ? ri.m_fXMax4 : ri.m_fXMin4, ri.m_fIntersect2, (i < 2) ? ri.m_fZMax4 : ri.m_fZMin4);
  }

  // Side quad i runs lower i, lower i+1, upper i+1, upper i. For i = 0 that is counterclockwise
  // seen from +z.
  for (int i = 0; i < 4; i++)
    GLPyramid.DrawFace(m_pDevice, Center, Dimensions, i % 2 * 2, v, i, (i + 1) % 4, (i + 1) % 4 + 4, i + 4);
  // The bottom cut is drawn facing down and the top cut facing up. A cut that reaches the apex has
  // coinciding corners, which DrawFace's normal tolerates.
  GLPyramid.DrawFace(m_pDevice, Center, Dimensions, 1, v, 0, 3, 2, 1);
  GLPyramid.DrawFace(m_pDevice, Center, Dimensions, 1, v, 4, 5, 6, 7);
}

[EditorBrowsable(EditorBrowsableState.Never)]
public override unsafe void RenderBorder()
{
  GLIntersectedPyramidInfo ri;

  PrepareRenderInfo((GLIntersectedPrimitiveInfo*)&ri);
  PrepareCoordinates(&ri);

  if (m_pDevice.m_bRenderLinesOnTwoStages)
  {
    EnableLineColorPass();
    WireBorders(&ri);
    EnableLineDepthPass();
  }

  WireBorders(&ri);
}



// Public operators
// ================



// Static functions
// ================



// Protected member functions
// ==========================
protected unsafe void PrepareCoordinates(GLIntersectedPyramidInfo* p)
{
  // Suffix 3 is the lower cut (m_fIntersect1, Mul2 extents) and suffix 4 the upper cut
  // (m_fIntersect2, Mul1 extents). For example, Center.x 5 and MulX2 0.8 give 4.2..5.8.
  p->m_fXMin3 = Center.x - p->m_fIntersectMulX2;
  p->m_fXMax3 = Center.x + p->m_fIntersectMulX2;
  p->m_fZMax3 = Center.z + p->m_fIntersectMulZ2;
  p->m_fZMin3 = Center.z - p->m_fIntersectMulZ2;
  p->m_fXMin4 = Center.x - p->m_fIntersectMulX1;
  p->m_fXMax4 = Center.x + p->m_fIntersectMulX1;
  p->m_fZMax4 = Center.z + p->m_fIntersectMulZ1;
  p->m_fZMin4 = Center.z - p->m_fIntersectMulZ1;
}

/// <summary>
/// Outline of the upper cut, in the same corner order as the faces.
/// </summary>
protected unsafe void WireHiRect(GLIntersectedPyramidInfo* p)
{
  glBegin(GL_LINE_LOOP);

  glVertex3f(p->m_fXMin4, p->m_fIntersect2, p->m_fZMax4);
  glVertex3f(p->m_fXMax4, p->m_fIntersect2, p->m_fZMax4);
  glVertex3f(p->m_fXMax4, p->m_fIntersect2, p->m_fZMin4);
  glVertex3f(p->m_fXMin4, p->m_fIntersect2, p->m_fZMin4);

  glEnd();
}

/// <summary>
/// Outline of the lower cut.
/// </summary>
protected unsafe void WireLowRect(GLIntersectedPyramidInfo* p)
{
  glBegin(GL_LINE_LOOP);

  glVertex3f(p->m_fXMin3, p->m_fIntersect1, p->m_fZMax3);
  glVertex3f(p->m_fXMax3, p->m_fIntersect1, p->m_fZMax3);
  glVertex3f(p->m_fXMax3, p->m_fIntersect1, p->m_fZMin3);
  glVertex3f(p->m_fXMin3, p->m_fIntersect1, p->m_fZMin3);

  glEnd();
}

protected unsafe void WireBorders(GLIntersectedPyramidInfo* p)
{
  WireLowRect(p);
  WireHiRect(p);
  WireSideLines(p);
}

/// <summary>
/// The four slanted edges, each joining a lower corner to the matching upper corner.
/// </summary>
protected unsafe void WireSideLines(GLIntersectedPyramidInfo* p)
{
  glBegin(GL_LINES);

  glVertex3f(p->m_fXMin3, p->m_fIntersect1, p->m_fZMax3);
  glVertex3f(p->m_fXMin4, p->m_fIntersect2, p->m_fZMax4);

  glVertex3f(p->m_fXMax3, p->m_fIntersect1, p->m_fZMax3);
  glVertex3f(p->m_fXMax4, p->m_fIntersect2, p->m_fZMax4);

  glVertex3f(p->m_fXMax3, p->m_fIntersect1, p->m_fZMin3);
  glVertex3f(p->m_fXMax4, p->m_fIntersect2, p->m_fZMin4);

  glVertex3f(p->m_fXMin3, p->m_fIntersect1, p->m_fZMin3);
  glVertex3f(p->m_fXMin4, p->m_fIntersect2, p->m_fZMin4);

  glEnd();
}



// Public member variables
// =======================



// Protected member variables
// ==========================

}
}
