// Stand-in for the charting component's toolbar (see the README): a strip with one button per
// entry of ButtonsConfig, bound to a ChartControl; the buttons' own commands are not rebuilt.
using System.Collections.ObjectModel;
using System.Windows.Forms;

namespace Xceed.Chart
{
    public enum ChartToolbarButtons
    {
        SelectionToggle,
        ContinuousZoomIn,
        ContinuousZoomOut,
        ChartStepSizePlus,
        ChartStepSizeMinus,
        ContinuousOffsetXMinus,
        ContinuousOffsetXPlus,
        ContinuousOffsetYMinus,
        ContinuousOffsetYPlus,
        ContinuousRotateLeft,
        ContinuousRotateRight,
        ContinuousLookUp,
        ContinuousLookDown,
        ContinuousBrightnessLightDown,
        ContinuousBrightnessLightUp,
        Copy,
        PrintPreview,
        Print,
        SaveToFile,
    }

    public class ChartToolbarButtonsCollection : Collection<ChartToolbarButtons>
    {
        readonly ToolStrip strip;

        internal ChartToolbarButtonsCollection(ToolStrip strip)
        {
            this.strip = strip;
        }

        protected override void InsertItem(int index, ChartToolbarButtons item)
        {
            base.InsertItem(index, item);
            strip.Items.Insert(index, new ToolStripButton(item.ToString()));
        }
    }

    public class ChartToolbarControl : ToolStrip
    {
        public ChartToolbarControl()
        {
            AutoSize = false;
            Dock = DockStyle.None;
            ButtonsConfig = new ChartToolbarButtonsCollection(this);
        }

        public ChartToolbarButtonsCollection ButtonsConfig { get; }
        public ChartControl ChartControl { get; set; }
        /// <summary>
        /// The five step values are kept but never read in this stub; in the library they set how
        /// far each button press zooms, moves, rotates, changes elevation or resizes the chart.
        /// </summary>
        public float ChartSizeStep { get; set; }
        public float ElevationStep { get; set; }
        public float OffsetStep { get; set; }
        public float RotationStep { get; set; }
        public float ZoomStep { get; set; }
    }
}
