/*
 * A Session tied to a component site and hidden from the toolbox; its dictionary is built from
 * that site on first read and reused afterwards.
 */
using System.ComponentModel;
using System.ComponentModel.Design;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo;

namespace DevExpress.Xpo.Helpers {
	[ToolboxItem(false)]
	public sealed class DefaultSession : Session {
		public DefaultSession(ISite site) {Site = site;}
		public override XPDictionary Dictionary { 
			get {
				if(dict == null)
					dict = Session.CreateDesignTimeDictionary(Site);
				return dict;
			}
		}
	}
}
