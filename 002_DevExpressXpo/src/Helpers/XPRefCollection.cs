namespace DevExpress.Xpo.Helpers {
	/// <summary>
	/// The collection a persister callback receives.
	/// </summary>
	public class XPRefCollection : XPCollection {
	}
}
