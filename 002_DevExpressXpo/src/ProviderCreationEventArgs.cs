/*
 * Event data for provider creation. The constructor fills the dictionary, connection and
 * auto-create option but leaves Provider null. Every field is public and writable, so a handler
 * can assign Provider.
 */
using System;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.DB;
namespace DevExpress.Xpo {
	public delegate void ProviderCreationEventHandler(object sender, ProviderCreationEventArgs e);
	public class ProviderCreationEventArgs : EventArgs {
		public XPDictionary Dictionary;
		public object Connection;
		public AutoCreateOption AutoCreateOption;
		public ConnectionProvider Provider;
		public ProviderCreationEventArgs(XPDictionary dictionary, object connection, AutoCreateOption autoCreateOption) : base(){
			this.Dictionary = dictionary;
			this.Connection = connection;
			this.AutoCreateOption = autoCreateOption;
		}
	}
}
