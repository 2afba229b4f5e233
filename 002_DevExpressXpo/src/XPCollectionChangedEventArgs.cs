using System;

namespace DevExpress.Xpo {
	/// <summary>
	/// Arguments of XPCollectionChangedEventHandler.
	/// </summary>
	public class XPCollectionChangedEventArgs : EventArgs {
	}
}
