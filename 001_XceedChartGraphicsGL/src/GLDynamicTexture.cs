/*
 * Lets an existing texture be refilled from a new bitmap. CreateFromBitmap selects the device's GL
 * context, drops the current device resources and contents so they are rebuilt, loads the bitmap
 * through the base class, and releases the context even if loading throws. Nothing happens when
 * the context cannot be selected.
 */
using System.Drawing;
using System.Runtime.InteropServices;

namespace Xceed.Chart.GraphicsGL
{
    [ClassInterface(ClassInterfaceType.AutoDual)]
    public class GLDynamicTexture : GLTexture
    {
        public GLDynamicTexture( GLDevice pDevice )
            : base( pDevice )
        {
        }

        public virtual void CreateFromBitmap( Bitmap pBitmap, ref Rectangle pszSource, [MarshalAs( UnmanagedType.U1 )] bool bHasBorder, Color BorderColor )
        {
            if( m_pDevice.SelectContext( true ) )
            {
                try
                {
                    // To make sure that the texture will be recreated when it will be initialized
                    ClearDeviceSpecificResources();
                    DeleteContents();

                    base.CreateFromBitmap( pBitmap, ref pszSource, bHasBorder, BorderColor );
                }
                finally
                {
                    m_pDevice.SelectContext( false );
                }
            }
        }

        protected bool m_bNeedRefreshTexture;
    }
}
