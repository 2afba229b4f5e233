/*
 * Adapters that receive parameterless callbacks through the EvreVan event interfaces and forward
 * each one to the owning control's matching raise method. Each callback builds a new empty
 * EventArgs and passes the owning control as the sender, so handlers see the control rather than
 * the adapter. The owner is fixed once in the constructor and is used on every callback.
 */
namespace AxEvreVan {
    public class AxDorraFenShOpenSaveDlgEventMulticaster : EvreVan.IPTxShOpenSaveDlgEvents {
        
        /// <summary>
        /// Owning control that receives every forwarded callback; a callback that arrives while
        /// this is null throws NullReferenceException.
        /// </summary>
        private AxDorraFenShOpenSaveDlg parent;
        
        public AxDorraFenShOpenSaveDlgEventMulticaster(AxDorraFenShOpenSaveDlg parent) {
            this.parent = parent;
        }
        public virtual void OnHelp() {
            // The callback brings no arguments, so an empty EventArgs is all there is to pass on.
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnOnHelp(parent, e);
        }
        
        public virtual void OnTypeChanged() {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnOnTypeChanged(parent, e);
        }
        
        public virtual void OnSelectionChanged() {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnOnSelectionChanged(parent, e);
        }
        
        public virtual void OnFolderChanged() {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnOnFolderChanged(parent, e);
        }
        
        public virtual void OnFormClose() {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnOnFormClose(parent, e);
        }
        
        public virtual void OnFormShow() {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnOnFormShow(parent, e);
        }
    }
    
    /// <summary>
    /// Forwards only three callbacks, selection change, form close and form show; it has no help,
    /// type or folder callback.
    /// </summary>
    public class AxDorraFenShFolderBrowseDlgEventMulticaster : EvreVan.IPTxShFolderBrowseDlgEvents {
        
        /// <summary>
        /// Same role as the open/save adapter's owner, dereferenced on each callback.
        /// </summary>
        private AxDorraFenShFolderBrowseDlg parent;
        
        public AxDorraFenShFolderBrowseDlgEventMulticaster(AxDorraFenShFolderBrowseDlg parent) {
            this.parent = parent;
        }
        public virtual void OnSelectionChanged() {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnOnSelectionChanged(parent, e);
        }
        
        public virtual void OnFormClose() {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnOnFormClose(parent, e);
        }
        
        public virtual void OnFormShow() {
            System.EventArgs e = new System.EventArgs();
            parent.RaiseOnOnFormShow(parent, e);
        }
    }
}
