using System;
using System.Drawing;
using System.Runtime.InteropServices;

using Xceed.Chart.GraphicsCore;

namespace Xceed.Chart.GraphicsGL
{
	/// <summary>
	/// Sets the viewport and the projection and model-view matrices: a 2D camera in surface
	/// pixels (y down, as GDI) for a null view, or a 3D camera that fits the scene box, turned by
	/// the view's elevation and rotation, for a view.
	/// </summary>
	[ClassInterface(ClassInterfaceType.AutoDual)]
	public class GLCamera
	{
		public Vector m_vecSceneOffset;
		public Vector m_vecSceneDimensions;

		protected GLDevice m_pDevice;

		// The last stored projection, kept for ProjectFloat/ProjectInt; the viewport is in
		// surface coordinates, without the tile offset.
		protected static double[] s_arrModelViewMatrix = new double[16];
		protected static double[] s_arrProjectionMatrix = new double[16];
		protected static int[] s_arrViewport = new int[4];
		protected static int s_nSurfaceHeight;

		public GLCamera(GLDevice pDevice)
		{
			m_pDevice = pDevice;
			m_vecSceneOffset = new Vector(0, 0, 0);
			m_vecSceneDimensions = new Vector(1, 1, 1);
		}

		/// <summary>
		/// bUseViewportMargin confines the 3D view to the device's camera viewport margin, and
		/// bJitter shifts the projection by the device's jitter offsets (in pixels).
		/// </summary>
		public unsafe void Activate(ViewBase pView, [MarshalAs(UnmanagedType.U1)] bool bUseViewportMargin, [MarshalAs(UnmanagedType.U1)] bool bJitter)
		{
			GLRenderSurface pSurface = (GLRenderSurface)m_pDevice.m_RenderSurface;
			Size szSurface = pSurface.SurfaceDimensions;
			RectangleF rcMargin = m_pDevice.m_CameraViewportMargin;

			// An empty margin means the whole surface.
			if (!bUseViewportMargin || pView == null || rcMargin.Width <= 0 || rcMargin.Height <= 0)
				rcMargin = new RectangleF(0, 0, 1, 1);

			int nWidth = Math.Max(1, (int)(szSurface.Width * rcMargin.Width));
			int nHeight = Math.Max(1, (int)(szSurface.Height * rcMargin.Height));
			int nLeft = (int)(szSurface.Width * rcMargin.X);
			// GL counts viewport rows from the bottom.
			int nBottom = szSurface.Height - (int)(szSurface.Height * rcMargin.Y) - nHeight;
			pSurface.SetViewport(nLeft, nBottom, nWidth, nHeight);

			Module1.glMatrixMode(0x1701/*GL_PROJECTION*/);
			Module1.glLoadIdentity();

			if (bJitter)
				Module1.glTranslatef(m_pDevice.JitterOffsetX * 2.0f / nWidth, m_pDevice.JitterOffsetY * 2.0f / nHeight, 0);

			if (pView == null)
			{
				// Whole coordinates fall 0.375 pixel inside a pixel's top left corner (OpenGL's rule for
				// exact 2D rasterization), so a fill covers the pixels that GDI fills for the same
				// rectangle, and a line on whole coordinates the pixels that GDI draws it on.
				Module1.glOrtho(-0.375, szSurface.Width - 0.375, szSurface.Height - 0.375, -0.375, -10000, 10000);
				Module1.glMatrixMode(0x1700/*GL_MODELVIEW*/);
				Module1.glLoadIdentity();
				return;
			}

			// The scene box is fitted through its bounding sphere; the narrower side of the
			// viewport spans the sphere.
			float fRadius = 0.5f * (float)Math.Sqrt(m_vecSceneDimensions.x * m_vecSceneDimensions.x + m_vecSceneDimensions.y * m_vecSceneDimensions.y + m_vecSceneDimensions.z * m_vecSceneDimensions.z);
			if (fRadius <= 0)
				fRadius = 1;

			// The zoom (in percent) shrinks the part of the scene that the viewport shows.
			float fZoom = (pView.m_fZoom > 0) ? pView.m_fZoom / 100 : 1;
			float fAspect = nWidth / (float)nHeight;
			float fHalfWidth = ((fAspect >= 1) ? fRadius * fAspect : fRadius) / fZoom;
			float fHalfHeight = ((fAspect >= 1) ? fRadius : fRadius / fAspect) / fZoom;
			float fDistance;

			if (pView.m_fPerspective <= 0)
			{
				fDistance = 3 * fRadius;
				Module1.glOrtho(-fHalfWidth, fHalfWidth, -fHalfHeight, fHalfHeight, fRadius, 5 * fRadius);
			}
			else
			{
				float fTan = (float)Math.Tan(Math.Min(pView.m_fPerspective, 170) * Math.PI / 360);
				fDistance = fRadius * (float)Math.Sqrt(1 + fTan * fTan) / fTan;

				float fNear = fDistance - fRadius;
				float fFar = fDistance + fRadius;
				float* arrMatrix = stackalloc float[16];

				for (int i = 0; i < 16; i++)
					arrMatrix[i] = 0;

				// A symmetric frustum whose sides touch the sphere at 100% zoom, column by column as
				// GL reads it.
				arrMatrix[0] = fRadius / (fTan * fHalfWidth);
				arrMatrix[5] = fRadius / (fTan * fHalfHeight);
				arrMatrix[10] = -(fFar + fNear) / (fFar - fNear);
				arrMatrix[11] = -1;
				arrMatrix[14] = -2 * fFar * fNear / (fFar - fNear);
				Module1.glMultMatrixf(arrMatrix);
			}

			Module1.glMatrixMode(0x1700/*GL_MODELVIEW*/);
			Module1.glLoadIdentity();
			Module1.gluLookAt(0, 0, fDistance, 0, 0, 0, 0, 1, 0);
			Module1.glRotatef(pView.m_fElevation, 1, 0, 0);
			Module1.glRotatef(pView.m_fRotation, 0, 1, 0);

			// The scene box is centred at minus the scene offset (see GLBoundCube).
			Module1.glTranslatef(m_vecSceneOffset.x, m_vecSceneOffset.y, m_vecSceneOffset.z);
		}

		/// <summary>
		/// Keeps the current matrices and viewport, so that points can be projected after the
		/// frame, without a context.
		/// </summary>
		public unsafe void StoreProjection()
		{
			GLRenderSurface pSurface = (GLRenderSurface)m_pDevice.m_RenderSurface;

			fixed (double* pModelView = s_arrModelViewMatrix)
				Module1.glGetDoublev(0x0BA6/*GL_MODELVIEW_MATRIX*/, pModelView);
			fixed (double* pProjection = s_arrProjectionMatrix)
				Module1.glGetDoublev(0x0BA7/*GL_PROJECTION_MATRIX*/, pProjection);
			fixed (int* pViewport = s_arrViewport)
				Module1.glGetIntegerv(0x0BA2/*GL_VIEWPORT*/, pViewport);

			s_arrViewport[0] -= pSurface.ViewportOffsetX;
			s_arrViewport[1] -= pSurface.ViewportOffsetY;
			s_nSurfaceHeight = pSurface.SurfaceDimensions.Height;
		}

		/// <summary>
		/// Projects a scene point to surface pixels (y down) with the stored projection; z is the
		/// window depth.
		/// </summary>
		public static unsafe void ProjectFloat(ViewBase pView, ref Vector vecPoint, ref Vector vecResult)
		{
			double x, y, z;

			fixed (double* pModelView = s_arrModelViewMatrix)
			fixed (double* pProjection = s_arrProjectionMatrix)
			fixed (int* pViewport = s_arrViewport)
				Module1.gluProject(vecPoint.x, vecPoint.y, vecPoint.z, pModelView, pProjection, pViewport, &x, &y, &z);

			vecResult.x = (float)x;
			vecResult.y = (float)(s_nSurfaceHeight - y);
			vecResult.z = (float)z;
		}

		/// <summary>
		/// As ProjectFloat, with x and y rounded to whole pixels.
		/// </summary>
		public static void ProjectInt(ViewBase pView, ref Vector vecPoint, ref Vector vecResult)
		{
			ProjectFloat(pView, ref vecPoint, ref vecResult);
			vecResult.x = (float)Math.Floor(vecResult.x + 0.5f);
			vecResult.y = (float)Math.Floor(vecResult.y + 0.5f);
		}
	}
}
