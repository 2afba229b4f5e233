/*
 * Relays the five group event callbacks of EvreVan.IPTxGroupEvents to the AxDorraFenGroup given at
 * construction. Mouse callbacks wrap their button, shift and coordinate values in a matching
 * event-argument object, while click and double-click send an empty System.EventArgs. The parent
 * is passed as the sender, so handlers see it rather than this relay as the event source.
 */
namespace AxEvreVan
{
    using System;
    using System.Runtime.CompilerServices;
    
    public class AxDorraFenGroupEventMulticaster : EvreVan.IPTxGroupEvents
    {
        
        /// <summary>
        /// Used by every callback, so a null parent makes each callback throw when invoked.
        /// </summary>
        private AxDorraFenGroup parent;
        
        public AxDorraFenGroupEventMulticaster(AxDorraFenGroup parent)
        {
            this.parent = parent;
        }
        
        /// <summary>
        /// Each callback is virtual, letting a subclass intercept a notification before it reaches
        /// the parent.
        /// </summary>
        public virtual void OnMouseUp(short aButton, short aShift, float ax, float ay)
        {
            IPTxGroupEvents_OnMouseUpEvent e = new IPTxGroupEvents_OnMouseUpEvent(aButton, aShift, ax, ay);
            this.parent.RaiseOnOnMouseUp(this.parent, e);
        }
        
        public virtual void OnMouseMove(short aButton, short aShift, float ax, float ay)
        {
            IPTxGroupEvents_OnMouseMoveEvent e = new IPTxGroupEvents_OnMouseMoveEvent(aButton, aShift, ax, ay);
            this.parent.RaiseOnOnMouseMove(this.parent, e);
        }
        
        public virtual void OnMouseDown(short aButton, short aShift, float ax, float ay)
        {
            IPTxGroupEvents_OnMouseDownEvent e = new IPTxGroupEvents_OnMouseDownEvent(aButton, aShift, ax, ay);
            this.parent.RaiseOnOnMouseDown(this.parent, e);
        }
        
        public virtual void OnDblClick()
        {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnOnDblClick(this.parent, e);
        }
        
        public virtual void OnClick()
        {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnOnClick(this.parent, e);
        }
    }
}
