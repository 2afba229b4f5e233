/*
 * Contract for query modifiers that can render themselves as a string.
 */
using DevExpress.Xpo.Exceptions;
using DevExpress.Xpo.Metadata.Helpers;

namespace DevExpress.Xpo.Helpers {
	public interface IQueryModificator {
		string GetStringRepresentation();
	}
}
