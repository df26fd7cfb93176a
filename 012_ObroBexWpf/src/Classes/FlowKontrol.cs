/*
 * Presets a flow layout so its items keep their order and size, with item moving, dropping, layer
 * sizing and animations turned off.
 */
using DevExpress.Xpf.LayoutControl;

namespace ObroBex.Wpf.Classes
{
    public class FlowKontrol : FlowLayoutControl
    {
        public FlowKontrol()
        {
            this.BreakFlowToFit = false;
           this.AllowItemMoving = false;
             this.AllowLayerSizing = false;
            this.AnimateItemMoving = false;
            this.AllowMaximizedElementMoving = false;
            this.AllowDrop = false;
            // Separators are still drawn between layers.
            this.ShowLayerSeparators = true;
            this.StretchContent = true;
            this.ForceCursor = true;
            this.AnimateItemMaximization = false;
        }
    } 
}
