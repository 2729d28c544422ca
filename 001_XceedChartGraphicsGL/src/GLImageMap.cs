/*
 * Maps colours drawn into an offscreen bitmap back to chart objects, for hit testing and for HTML
 * image maps. Each event-sink object gets a unique number when first registered, each (object,
 * part ID) pair is packed into a 64-bit key with the number in the high 32 bits, and each new key
 * gets the next colour index. GetObjectFromPoint reads a pixel and turns its colour into an index,
 * then into a key and an object. InitColorToShapeArray scans the bitmap cell by cell and merges
 * runs of one colour into rectangles. Init allocates the bitmap that both need; Reset drops the
 * mappings but keeps the bitmap, while Clear disposes it too.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;

using Xceed.Chart.Geometry;
using Xceed.Chart.GraphicsCore;
using Xceed.Chart.Graphics2D;

namespace Xceed.Chart.GraphicsGL
{
  [ClassInterface(ClassInterfaceType.AutoDual)]
  public class GLImageMap : ImageMapBase
  {
    /// <summary>
    /// Uses 24 bits per pixel; allocated by Init and disposed by Clear.
    /// </summary>
    internal Bitmap		        m_pBitmap;
    /// <summary>
    /// Maps each key to its colour index, sorted by key.
    /// </summary>
    protected SortedList        m_pmapUNAndID2Color;
    /// <summary>
    /// Position in this list is the colour index, and the value is its key.
    /// </summary>
    protected ArrayList         m_pmapColor2UNAndID;
    /// <summary>
    /// Maps each unique number to its event-sink object.
    /// </summary>
    protected SortedList        m_pmapUN2Object;
    protected int               m_nObjectCounter;

    //*******************************************************************
    // constructor \ destructor
    //*******************************************************************
    public GLImageMap()
    {
      m_pBitmap = null;
      m_pmapUNAndID2Color = new SortedList ();
      m_pmapColor2UNAndID = new ArrayList ();
      m_pmapUN2Object = new SortedList ();
    }

    //*******************************************************************
    public override void	Dispose()
    {
      // Clear disposes the bitmap and resets every map.
      GC.SuppressFinalize(this);
      Clear();
    }

    //*******************************************************************
    // public methods
    //*******************************************************************
    public override void	Reset()
    {
      m_pmapUNAndID2Color.Clear ();
      m_pmapColor2UNAndID.Clear ();
      m_pmapUN2Object.Clear ();
      m_nObjectCounter = 0;
      m_bValid = false;
    }

    //*******************************************************************
    public override void	Clear()
    {
      if ( m_pBitmap != null )
      {
        m_pBitmap.Dispose();
        m_pBitmap = null;
      }
      Reset();
    }

    //*******************************************************************
    public override UNandIDToObject	GetUNandIDToObjectSinkMap()
    {
      int			nFor;
      UNandIDToObject	pUNIDToObjectMap = new UNandIDToObject();

      // Each registered key is paired with the object whose unique number is the key's high 32
      // bits, so the result maps keys to objects.
      for ( nFor = 0; nFor < m_pmapUNAndID2Color.Count; nFor++ )
      {
        long nKey;
        int nUniqueNumber;
        int nIndex;

        nKey = Convert.ToInt64 ( m_pmapUNAndID2Color.GetKey ( nFor ) );
        nUniqueNumber = (int)(nKey >> 32);
        nIndex = m_pmapUN2Object.IndexOfKey ( nUniqueNumber );
        pUNIDToObjectMap.Add ( nKey, m_pmapUN2Object.GetByIndex ( nIndex ) );

      }
      return pUNIDToObjectMap;
    }


    //*******************************************************************
    // Returns the colour under which the object's part nID is drawn. Each object gets a unique
    // number when first seen, and each new (object, ID) pair the next colour, counted from 0.
    public uint AddEventSink ( IObjectEventSink pObjectEventSink, int nID )
    {
      int nUniqueNumber;
      // SortedList.IndexOfValue searches the values one by one, so finding an object costs a
      // linear scan.
      int nIndex = m_pmapUN2Object.IndexOfValue ( pObjectEventSink );

      if ( nIndex < 0 )
      {
        nUniqueNumber = m_nObjectCounter;
        m_pmapUN2Object.Add ( nUniqueNumber, pObjectEventSink );
        IncreaseObjectCounter ();
      }
      else
      {
        nUniqueNumber = (int) m_pmapUN2Object.GetKey ( nIndex );
      }

      long nKey = GetKeyFromUniqueNumberAndID ( nUniqueNumber, nID );
      nIndex = m_pmapUNAndID2Color.IndexOfKey ( nKey );
      if ( nIndex >= 0 )
      {
        return (uint) m_pmapUNAndID2Color.GetByIndex ( nIndex );
      }

      // The new colour is the count before adding, so list position and colour agree. Example: a
      // first object with ID 5 gets number 0, key 5 and colour 0; a second object with ID 5 gets
      // number 1, key 4294967301 and colour 1.
      uint nColor = (uint) m_pmapColor2UNAndID.Count;
      m_pmapColor2UNAndID.Add ( nKey );
      m_pmapUNAndID2Color.Add ( nKey, nColor );
      return nColor;
    }

    //*******************************************************************
    public override IObjectEventSink GetObjectFromColor ( int nColor, out int nID )
    {
      int nUniqueNumber;
      int nPartID;

      nID = 0;
      // Out-of-range colours give null, with nID set to 0.
      if ( nColor < 0 || nColor >= m_pmapColor2UNAndID.Count )
      {
        return null;
      }
      unsafe
      {
        GetUniqueNumberAndIDFromKey ( (long) m_pmapColor2UNAndID [nColor], &nUniqueNumber, &nPartID );
      }
      nID = nPartID;
      return (IObjectEventSink) m_pmapUN2Object [nUniqueNumber];
    }

    //*******************************************************************
    // The colour of the pixel holds the index of its object's colour, red in the low byte (see
    // GLDevice.SetEventSink).
    public override IObjectEventSink GetObjectFromPoint ( Point pt, out int nID )
    {
      // Init must have allocated the bitmap, and pt must lie inside it. Example: R = 3, G = 1, B =
      // 0 gives index 3 + 256 = 259.
      Color color = m_pBitmap.GetPixel ( pt.X, pt.Y );

      return GetObjectFromColor ( color.R | color.G << 8 | color.B << 16, out nID );
    }

    //*******************************************************************
    public override ArrayList GetColorToShapeArray ( HTMLMapContext pMapContext )
    {
      return InitColorToShapeArray ( pMapContext );
    }

    //*******************************************************************
    public void Init ( Size szDimensions )
    {
      // A bitmap of the same size is kept with its old pixels; any other size is disposed and
      // replaced.
      if ( m_pBitmap != null )
      {
        if ( m_pBitmap.Width != szDimensions.Width || m_pBitmap.Height != szDimensions.Height )
        {
          m_pBitmap.Dispose();
        }
        else
        {
          return;
        }
      }
      m_pBitmap = new Bitmap ( szDimensions.Width, szDimensions.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb );
    }


    //*******************************************************************
    // Access
    //*******************************************************************
    public int Count
    {
      get
      {
        return m_pmapColor2UNAndID.Count;
      }
    }

    public int ObjectCounter
    {
      get
      {
        return m_nObjectCounter;
      }
    }

    internal void IncreaseObjectCounter ()
    {
      m_nObjectCounter ++;
    }

    //*******************************************************************
    // protected methods
    //*******************************************************************
    protected void WriteRect ( ArrayList parrColorToShape, int nColorIndex, System.Drawing.Rectangle rcAreaRect )
    {
      // Indices outside the array and null entries are ignored.
      if ( nColorIndex < parrColorToShape.Count && nColorIndex >= 0 )
      {
        ShapeToSink pShapeToSink;

        pShapeToSink = (ShapeToSink) parrColorToShape [nColorIndex];
        if ( pShapeToSink != null )
        {
          pShapeToSink.m_Shape.AddRectangle ( rcAreaRect );
        }
      }
    }

    // This method was made to make the Map building quicker. It scans the bitmap and find every frame
    // The fill colors in the backplane must be spread in grid cell size.
    // The output is slightly different then what the rest of the 3D family produces but
    // It could be reused for the 2D family afterwise
    protected ArrayList InitColorToShapeArray ( HTMLMapContext pMapContext )
    {
      int						nInnerLoopIndex;
      int						nOuterLoopIndex;
      int						nStartX;
      int						nEndX;
      int						nColor;
      int						nColorIndex;
      int						nGridCellSize;
      int						nHeight;

      int						nWidth;

      ArrayList					parrColorToShape;
      BitmapData				pBitmapData = null;
      unsafe{
        byte*					lpBits;
        int						nStride;

        parrColorToShape = CreateColorToShapeArray ( pMapContext );

        nColorIndex =  0;
        nGridCellSize = pMapContext.GridCellSize;
        nWidth = m_pBitmap.Width;
        nHeight = m_pBitmap.Height;

        try
        {
          pBitmapData = m_pBitmap.LockBits ( new System.Drawing.Rectangle ( 0, 0, m_pBitmap.Width, m_pBitmap.Height ), System.Drawing.Imaging.ImageLockMode.ReadWrite, System.Drawing.Imaging.PixelFormat.Format24bppRgb );
          lpBits = (byte*) pBitmapData.Scan0.ToPointer() ;
          nStride = pBitmapData.Stride;
          // Rows step by the grid cell size, and each cell is judged by the single pixel at its
          // centre. Equal neighbours along a row merge into one rectangle as tall as that row's
          // cells.
          for ( nOuterLoopIndex = 0; nOuterLoopIndex < nHeight; nOuterLoopIndex += nGridCellSize )
          {
            int		nCellHeight = 0;

            nStartX = 0;
            nEndX = 0;
            for ( nInnerLoopIndex = 0; nInnerLoopIndex < nWidth; nInnerLoopIndex += nGridCellSize )
            {
              byte*	lpColor;
              int		nCellWidth;
              // The last column takes what remains: a width of 100 with cells of 8 gives a last
              // cell at x = 96 of width 4.
              if ( nInnerLoopIndex + nGridCellSize >= nWidth )
              {
                nCellWidth = nWidth - nInnerLoopIndex;
              }
              else
              {
                nCellWidth = nGridCellSize;
              }

              if ( nOuterLoopIndex + nGridCellSize >= nHeight )
              {
                nCellHeight = nHeight - nOuterLoopIndex;
              }
              else
              {
                nCellHeight = nGridCellSize;
              }
              // Pixels take three bytes each and rows take Stride bytes; with 8-pixel cells, the
              // cell at (16, 8) is sampled at pixel (20, 12).
              lpColor = lpBits + (nCellWidth / 2 + nInnerLoopIndex) * 3 + ( nCellHeight / 2  + nOuterLoopIndex) * nStride;

              // The pixel's bytes (blue, green, red) combine into the colour index.
              nColor =	lpColor[0] << 16 |
                lpColor[1] << 8 |
                lpColor[2];

              if ( nColor == nColorIndex )
              {
                nEndX = nCellWidth + nInnerLoopIndex;
              }
              else
              {
                // Runs of colour index 0 are never written here; index 0 receives the whole bitmap
                // as one rectangle after the scan.
                if ( nColorIndex != 0 )
                {
                  WriteRect ( parrColorToShape, nColorIndex, new System.Drawing.Rectangle ( nStartX, nOuterLoopIndex, nEndX - nStartX, nCellHeight ) );
                }
                nStartX = nInnerLoopIndex;
                nEndX = nCellWidth + nInnerLoopIndex;
                nColorIndex = nColor;
              }
            }
            // Closes the run still open at the end of the row.
            if ( nColorIndex != 0 )
            {
              WriteRect ( parrColorToShape, nColorIndex, new System.Drawing.Rectangle ( nStartX, nOuterLoopIndex, nEndX - nStartX, nCellHeight ) );
            }
          }
        }
        finally
        {
          // The bits are unlocked even when the scan throws.
          m_pBitmap.UnlockBits ( pBitmapData );
        }
      }
      WriteRect ( parrColorToShape, 0, new System.Drawing.Rectangle ( 0, 0, m_pBitmap.Width, m_pBitmap.Height ) );

      return parrColorToShape;
    }

    protected long GetKeyFromUniqueNumberAndID ( int nUniqueNumber, int nID )
    {
      // Example: number 2 and ID 7 give 2 * 4294967296 + 7 = 8589934599.
      return (nUniqueNumber * 4294967296 + nID );
    }

    /// <summary>
    /// The high 32 bits give the unique number, and the low 32 bits, cast to int, give the ID.
    /// </summary>
    protected unsafe void GetUniqueNumberAndIDFromKey ( long nKey, int* pnUniqueNumber, int* pnID )
    {
      *pnUniqueNumber = (int) ( nKey >> 32 );
      *pnID = (int)nKey;
    }
  };
}
