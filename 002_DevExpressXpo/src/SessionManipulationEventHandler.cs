/*
 * Callback signature taking a single Session argument.
 */
using DevExpress.Xpo;

namespace DevExpress.Xpo {
		public delegate void SessionManipulationEventHandler(Session session);
}
