/*
 * Receives the combo control's IPTxShComboEvents callbacks and replays each one as a .NET event on
 * its AxDorraFenShCombo. A callback wraps its parameters in an argument object and calls the
 * parent's RaiseOnOn method with the parent as sender. For by-ref parameters, it copies the
 * argument's field back afterwards.
 */
namespace AxEvreVan {
    /// <summary>
    /// Sink for the combo's events. Each callback is forwarded to the matching event on the
    /// wrapper, and the by-ref values a handler changes go back to the control.
    /// </summary>
    public class AxDorraFenShComboEventMulticaster : EvreVan.IPTxShComboEvents {
        
        /// <summary>
        /// Set once by the constructor; a null parent makes every callback throw
        /// NullReferenceException.
        /// </summary>
        private AxDorraFenShCombo parent;
        
        public AxDorraFenShComboEventMulticaster(AxDorraFenShCombo parent) {
            this.parent = parent;
        }
        
        public virtual void OnAfterSelChange() {
            // A fresh EventArgs per call carries no data, so handlers must query the wrapper, for
            // example its SelectedFolder.
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnOnAfterSelChange(this.parent, e);
        }
        
        public virtual void OnBeforeAddItem(EvreVan.IPTxShComboItem aItem, ref bool aAllowAdd) {
            IPTxShComboEvents_OnBeforeAddItemEvent e = new IPTxShComboEvents_OnBeforeAddItemEvent(aItem, aAllowAdd);
            this.parent.RaiseOnOnBeforeAddItem(this.parent, e);
            // Copied back after all handlers ran. If one handler sets e.aAllowAdd to false and
            // none sets it back, the control receives false; with no handlers the value returns
            // unchanged.
            aAllowAdd = e.aAllowAdd;
        }
        
        public virtual void OnDeleteItem(EvreVan.IPTxShComboItem aItem) {
            IPTxShComboEvents_OnDeleteItemEvent e = new IPTxShComboEvents_OnDeleteItemEvent(aItem);
            this.parent.RaiseOnOnDeleteItem(this.parent, e);
        }
        
        public virtual void OnMouseUp(short aButton, short aShift, float ax, float ay) {
            IPTxShComboEvents_OnMouseUpEvent e = new IPTxShComboEvents_OnMouseUpEvent(aButton, aShift, ax, ay);
            this.parent.RaiseOnOnMouseUp(this.parent, e);
        }
        
        public virtual void OnMouseMove(short aButton, short aShift, float ax, float ay) {
            IPTxShComboEvents_OnMouseMoveEvent e = new IPTxShComboEvents_OnMouseMoveEvent(aButton, aShift, ax, ay);
            this.parent.RaiseOnOnMouseMove(this.parent, e);
        }
        
        public virtual void OnMouseDown(short aButton, short aShift, float ax, float ay) {
            IPTxShComboEvents_OnMouseDownEvent e = new IPTxShComboEvents_OnMouseDownEvent(aButton, aShift, ax, ay);
            this.parent.RaiseOnOnMouseDown(this.parent, e);
        }
        
        public virtual void OnKeyPress(ref short aKeyAscii) {
            IPTxShComboEvents_OnKeyPressEvent e = new IPTxShComboEvents_OnKeyPressEvent(aKeyAscii);
            this.parent.RaiseOnOnKeyPress(this.parent, e);
            // Whatever value the handlers leave in e.aKeyAscii is what the control receives.
            aKeyAscii = e.aKeyAscii;
        }
        
        /// <summary>
        /// Only aKeyCode is by-ref, so it is the only value copied back; a change a handler makes
        /// to e.aShift is dropped.
        /// </summary>
        public virtual void OnKeyUp(ref short aKeyCode, short aShift) {
            IPTxShComboEvents_OnKeyUpEvent e = new IPTxShComboEvents_OnKeyUpEvent(aKeyCode, aShift);
            this.parent.RaiseOnOnKeyUp(this.parent, e);
            aKeyCode = e.aKeyCode;
        }
        
        public virtual void OnKeyDown(ref short aKeyCode, short aShift) {
            IPTxShComboEvents_OnKeyDownEvent e = new IPTxShComboEvents_OnKeyDownEvent(aKeyCode, aShift);
            this.parent.RaiseOnOnKeyDown(this.parent, e);
            aKeyCode = e.aKeyCode;
        }
    }
}
