/*
 * Flags enum: AllowNew (1) and AllowRemove (2) combine, so 3 allows both, while AllowNone is 0.
 */
using System;
using DevExpress.Xpo.DB;
using DevExpress.Xpo.Exceptions;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Helpers;

namespace DevExpress.Xpo {
	[Serializable, Flags]
	public enum CollectionBindingBehavior { AllowNone = 0, AllowNew = 1, AllowRemove = 2}
}
