/*
 * Extends IXPSimpleObject with a loading flag and hooks for loading and before saving.
 */
namespace DevExpress.Xpo {
	public interface IXPComplexObject : IXPSimpleObject {
		bool Loading { get; }	
		void BeginLoad();
		void EndLoad();
		void AfterLoad();
		void BeforeSave();
	}
}
