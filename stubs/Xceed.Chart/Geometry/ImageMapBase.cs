// Stand-in for the charting component's geometry (see the README): the image map of a chart
// (which object lies under which pixel) and the shapes it gives the HTML map.
using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Drawing2D;
using Xceed.Chart.GraphicsCore;

namespace Xceed.Chart.Geometry
{
    // Keys (an object's unique number in the high 32 bits, an ID in the low) to the objects'
    // event sinks.
    public class UNandIDToObject : SortedList
    {
    }

    public class HTMLMapContext
    {
        // The map is read in square cells of this many pixels.
        public int GridCellSize = 4;
    }

    // The area that one colour of the map covers.
    public class ShapeToSink
    {
        public int m_nColor;
        public GraphicsPath m_Shape = new GraphicsPath();

        public ShapeToSink(int nColor)
        {
            m_nColor = nColor;
        }
    }

    public class ImageMapBase : IDisposable
    {
        // The map holds the last render.
        public bool m_bValid;

        public virtual void Dispose()
        {
            Clear();
        }

        // Forgets the objects.
        public virtual void Reset()
        {
            m_bValid = false;
        }

        // Forgets the objects and the rendered map.
        public virtual void Clear()
        {
            Reset();
        }

        public virtual UNandIDToObject GetUNandIDToObjectSinkMap()
        {
            return new UNandIDToObject();
        }

        // The object drawn in a colour of the map (see CreateColorToShapeArray) and the ID of its
        // part; null for a colour that no object has.
        public virtual IObjectEventSink GetObjectFromColor(int nColor, out int nID)
        {
            nID = 0;
            return null;
        }

        // The object under a pixel of the map and the ID of its part, or null.
        public virtual IObjectEventSink GetObjectFromPoint(Point pt, out int nID)
        {
            nID = 0;
            return null;
        }

        // For the HTML map: the area of each colour in the last render.
        public virtual ArrayList GetColorToShapeArray(HTMLMapContext context)
        {
            return CreateColorToShapeArray(context);
        }

        // One empty shape for each colour that the map hands out (one for each key of an object
        // and ID, numbered from 0 in the order they come), at the index of its colour.
        public ArrayList CreateColorToShapeArray(HTMLMapContext context)
        {
            int nColors = GetUNandIDToObjectSinkMap().Count;
            ArrayList arrColorToShape = new ArrayList(nColors);
            for (int nColor = 0; nColor < nColors; nColor++)
                arrColorToShape.Add(new ShapeToSink(nColor));
            return arrColorToShape;
        }
    }
}
