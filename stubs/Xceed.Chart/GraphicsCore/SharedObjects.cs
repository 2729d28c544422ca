// Stand-in for the charting component's core (see the README): objects that a device shares
// between the things it draws (textures, fonts), kept in collections under a slow key (a string
// describing the object) and a fast key (a number handed out when the object is added).
using System;
using System.Collections.Generic;
using System.Drawing;

namespace Xceed.Chart.GraphicsCore
{
    public class SharedObject : IDisposable
    {
        public virtual void Dispose()
        {
        }

        // Device-specific resources (a texture in the graphics card, ...) are dropped when the
        // device's context goes and rebuilt from what the object keeps when it comes back.
        public virtual void ClearDeviceSpecificResources()
        {
        }

        public virtual void CreateDeviceSpecificResources()
        {
        }

        public virtual bool IsObjectCompatibleWithDevice()
        {
            return true;
        }
    }

    public class SharedObjectCollection : IDisposable
    {
        // The device that the objects are made for (typed by the device's own library).
        public dynamic m_GraphicsDevice;

        protected Dictionary<long, SharedObject> m_Objects = new Dictionary<long, SharedObject>();
        protected Dictionary<string, long> m_FastKeys = new Dictionary<string, long>();
        // The fast keys of the objects asked for since the last DisposeUnusedObjects.
        protected HashSet<long> m_UsedKeys = new HashSet<long>();
        // Fast keys are never handed out twice, so a key kept from before a Clear finds nothing.
        protected long m_nLastFastKey;

        public SharedObjectCollection(GraphicsDeviceBase device)
        {
            m_GraphicsDevice = device;
        }

        public long AddObject(string sSlowKey, SharedObject obj)
        {
            long nFastKey = ++m_nLastFastKey;
            m_Objects[nFastKey] = obj;
            m_FastKeys[sSlowKey] = nFastKey;
            m_UsedKeys.Add(nFastKey);
            return nFastKey;
        }

        // 0 when no object stands under the key.
        public long GetFastKeyFromSlowKey(string sSlowKey)
        {
            long nFastKey;
            if (!m_FastKeys.TryGetValue(sSlowKey, out nFastKey))
                return 0;
            m_UsedKeys.Add(nFastKey);
            return nFastKey;
        }

        public SharedObject GetObjectFromFastKey(long nFastKey)
        {
            SharedObject obj;
            if (!m_Objects.TryGetValue(nFastKey, out obj))
                return null;
            m_UsedKeys.Add(nFastKey);
            return obj;
        }

        public void Clear()
        {
            foreach (SharedObject obj in m_Objects.Values)
                obj.Dispose();
            m_Objects.Clear();
            m_FastKeys.Clear();
            m_UsedKeys.Clear();
        }

        public void Dispose()
        {
            Clear();
        }

        public void ClearDeviceSpecificResources()
        {
            foreach (SharedObject obj in m_Objects.Values)
                obj.ClearDeviceSpecificResources();
        }

        public void CreateDeviceSpecificResources()
        {
            foreach (SharedObject obj in m_Objects.Values)
                obj.CreateDeviceSpecificResources();
        }

        // After the device's context changed its format: what no longer fits the device drops its
        // device resources, to be created again.
        public void ClearIncompatibleResources()
        {
            foreach (SharedObject obj in m_Objects.Values)
                if (!obj.IsObjectCompatibleWithDevice())
                    obj.ClearDeviceSpecificResources();
        }

        // Disposes the objects that nobody asked for since the last call.
        public void DisposeUnusedObjects()
        {
            foreach (KeyValuePair<string, long> pair in new List<KeyValuePair<string, long>>(m_FastKeys))
            {
                if (!m_UsedKeys.Contains(pair.Value))
                {
                    m_Objects[pair.Value].Dispose();
                    m_Objects.Remove(pair.Value);
                    m_FastKeys.Remove(pair.Key);
                }
            }
            m_UsedKeys.Clear();
        }
    }

    public class SlowKeySharedObjectCollection : SharedObjectCollection
    {
        public SlowKeySharedObjectCollection(GraphicsDeviceBase device)
            : base(device)
        {
        }

        // null when no object stands under the key.
        public dynamic GetObjectFromSlowKey(string sSlowKey)
        {
            return GetObjectFromFastKey(GetFastKeyFromSlowKey(sSlowKey));
        }
    }

    // A font shared by the texts that use it, made at the device's 2D scale.
    public class SharedFont : SharedObject
    {
        public Font m_Font;
        protected string m_sFamilyName;
        protected float m_fEmSize;
        protected FontStyle m_Style;
        protected GraphicsUnit m_Unit;
        protected byte m_nGdiCharSet;
        protected bool m_bGdiVerticalFont;

        public SharedFont(float fScale, string familyName, float emSize, FontStyle style, GraphicsUnit unit, byte gdiCharSet, bool gdiVerticalFont)
        {
            m_sFamilyName = familyName;
            m_fEmSize = emSize;
            m_Style = style;
            m_Unit = unit;
            m_nGdiCharSet = gdiCharSet;
            m_bGdiVerticalFont = gdiVerticalFont;
            m_Font = new Font(familyName, emSize * fScale, style, unit, gdiCharSet, gdiVerticalFont);
        }

        public override void Dispose()
        {
            if (m_Font != null)
            {
                m_Font.Dispose();
                m_Font = null;
            }
        }

        // Makes the font again at a new scale (graphics is the surface it will be drawn on). Only
        // the font is freed: a derived font's Dispose frees what it keeps of its own.
        public virtual void ScaleFont(float fScale, Graphics graphics)
        {
            m_Font?.Dispose();
            m_Font = new Font(m_sFamilyName, m_fEmSize * fScale, m_Style, m_Unit, m_nGdiCharSet, m_bGdiVerticalFont);
        }

        // The line height in pixels.
        public int GetHeight()
        {
            return m_Font.Height;
        }

        // The part of the line height below the base line, in pixels.
        public int GetDescent()
        {
            FontFamily family = m_Font.FontFamily;
            return (int)(m_Font.Height * family.GetCellDescent(m_Font.Style) / (float)family.GetLineSpacing(m_Font.Style) + 0.5f);
        }
    }

    public class SharedFontCollection : SharedObjectCollection
    {
        public SharedFontCollection(GraphicsDeviceBase device)
            : base(device)
        {
        }

        // The shared font of the text's font (typed by the device's own library).
        public dynamic GetSharedFont(TextBase textProps)
        {
            Font font = textProps.m_Font;
            string sKey = string.Join("|", font.Name, font.Size, font.Style, font.Unit, font.GdiCharSet, font.GdiVerticalFont);
            SharedFont sharedFont = (SharedFont)GetObjectFromFastKey(GetFastKeyFromSlowKey(sKey));
            if (sharedFont == null)
            {
                sharedFont = CreateSharedFont(font.Name, font.Size, font.Style, font.Unit, font.GdiCharSet, font.GdiVerticalFont);
                AddObject(sKey, sharedFont);
            }
            return sharedFont;
        }

        protected virtual SharedFont CreateSharedFont(string familyName, float emSize, FontStyle style, GraphicsUnit unit, byte gdiCharSet, bool gdiVerticalFont)
        {
            return new SharedFont((float)m_GraphicsDevice.m_fScale2DObjects, familyName, emSize, style, unit, gdiCharSet, gdiVerticalFont);
        }

        public void Recreate2DFonts(float fScale)
        {
            foreach (SharedFont font in m_Objects.Values)
                font.ScaleFont(fScale, (Graphics)m_GraphicsDevice.m_Graphics);
        }
    }
}
