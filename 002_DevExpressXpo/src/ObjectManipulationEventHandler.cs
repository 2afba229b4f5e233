/*
 * Callback types: one takes an object, the other a sender and ObjectChangeEventArgs.
 */
namespace DevExpress.Xpo {
		public delegate void ObjectManipulationEventHandler(IXPSimpleObject theObject);
		public delegate void ObjectChangeEventHandler(object sender, ObjectChangeEventArgs args);
}
