// Stand-in for the charting component's core (see the README): the 3D view and lights of a
// scene, and the preview: a control showing a small fixed scene (a pyramid, a sphere and a bar on
// a floor before a wall) with the fills, lines, view, lights and background it is drawn with.
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Xceed.Chart.GraphicsCore
{
    // How the viewer looks at a 3D scene.
    public class ViewBase
    {
        // Degrees that the scene is turned around its vertical axis, then tilted towards the
        // viewer.
        public float m_fRotation = -20;
        public float m_fElevation = 15;
        // The field of view in degrees; 0 projects without perspective.
        public float m_fPerspective = 30;
        // Percent of the size at which the scene just fits the viewport.
        public float m_fZoom = 100;
    }

    public class LightSource
    {
        // Where the light is, in the scene's coordinates; a directional light shines from that
        // direction from far away.
        public Vector m_vPosition = new Vector(1, 1, 1);
        public bool m_bDirectional = true;
        public InternalColor m_Ambient = new InternalColor(Color.FromArgb(50, 50, 50));
        public InternalColor m_Diffuse = new InternalColor(Color.FromArgb(200, 200, 200));
        public InternalColor m_Specular = new InternalColor(Color.FromArgb(80, 80, 80));
    }

    public class LightModel
    {
        public bool m_bEnableLighting = true;
        public InternalColor m_GlobalAmbient = new InternalColor(Color.FromArgb(50, 50, 50));
        public List<LightSource> m_Lights = new List<LightSource> { new LightSource() };
    }

    // A device that can show a preview.
    public interface IPreviewDevice
    {
        void SetPreview(Preview preview);
    }

    // The background of a preview: its fill and the frame around it.
    public class PreviewBackground
    {
        public FillEffectBase m_FillEffect;
        public Frame m_Frame;

        public PreviewBackground(FillEffectBase fillEffect, Frame frame)
        {
            m_FillEffect = fillEffect;
            m_Frame = frame;
        }

        public void Render(GraphicsDeviceBase device)
        {
            device.BackgroundRenderer.RenderBackground(m_FillEffect, m_Frame);
        }

        public void RenderFrameForeground(GraphicsDeviceBase device)
        {
            device.BackgroundRenderer.RenderFrameForeground(m_Frame);
        }
    }

    public class Preview : Control, IFormControlCallback
    {
        // The sizes of the pyramid, the sphere and the bar; the floor's top is at y = -18.75.
        public static Vector m_vDim1 = new Vector(20, 37.5f, 20);
        public static Vector m_vDim2 = new Vector(20, 20, 20);
        public static Vector m_vDim3 = new Vector(15, 37.5f, 15);

        public FillEffectBase m_RedFE = new FillEffectBase(Color.Red);
        public FillEffectBase m_GreenFE = new FillEffectBase(Color.Green);
        public FillEffectBase m_BlueFE = new FillEffectBase(Color.Blue);
        public FillEffectBase m_WhiteFE = new FillEffectBase(Color.White);
        public LinePropertiesBase m_RedLP = new LinePropertiesBase(Color.DarkRed, 1);
        public LinePropertiesBase m_GreenLP = new LinePropertiesBase(Color.DarkGreen, 1);
        public LinePropertiesBase m_BlueLP = new LinePropertiesBase(Color.DarkBlue, 1);
        public LinePropertiesBase m_WhiteLP = new LinePropertiesBase(Color.Gray, 1);
        public ViewBase m_View = new ViewBase();
        public LightModel m_LightModel = new LightModel();
        public PreviewBackground m_Background = new PreviewBackground(
            new FillEffectBase(Color.White, Color.LightSteelBlue, LinearGradientMode.Vertical), null);

        public void SetControlStyles(ControlStyles styles, bool bValue)
        {
            SetStyle(styles, bValue);
        }

        // The scene is centred on the origin.
        public Vector GetSceneOffset()
        {
            return new Vector(0, 0, 0);
        }

        // The floor and the wall reach 41.25 units from the centre across, 21.25 up, down and
        // in depth.
        public Vector GetSceneDimensions()
        {
            return new Vector(82.5f, 42.5f, 42.5f);
        }
    }
}
