namespace Xceed.Chart.GraphicsGL
{
	using Xceed.Chart.GraphicsCore;
	using Xceed.Chart.Utilities;
	using Xceed.Chart.Graphics2D;

	public partial class GLImageFrameCorner
	{
		/// <summary>
		/// The key of the corner bitmap in the device's texture cache: everything the drawer paints
		/// the corner from (the corner, the frame's rectangle and its properties), so equal
		/// corners of equal frames share one texture.
		/// </summary>
		protected string GetCornerTextureKey(ImageFrameDrawerBase pImageFrameDrawer)
		{
			ImageFrameBase pFrame = pImageFrameDrawer.m_ImageFrameProperties;
			KeyCreator keyCreator = new KeyCreator(0);

			keyCreator.AddString("GLImageFrameCorner");
			keyCreator.AddString(m_nType.ToString());
			keyCreator.AddString(m_Rect.Size.ToString());
			keyCreator.AddString(m_TubeSize.ToString());
			keyCreator.AddString(m_fTopEdgePercent.ToString());
			keyCreator.AddString(m_fBottomEdgePercent.ToString());
			keyCreator.AddString(pImageFrameDrawer.m_Rect.Size.ToString());
			keyCreator.AddString(pFrame.m_nType.ToString());
			keyCreator.AddString(pFrame.m_BackgroundColor.ToArgb().ToString());
			keyCreator.AddKey(pFrame.m_FillEffect.GetKey(true));

			return keyCreator.GetKeyString();
		}
	}
}
