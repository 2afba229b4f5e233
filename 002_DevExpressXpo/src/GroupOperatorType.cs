/*
 * Serializable choice of how grouped criteria combine: And or Or.
 */
using System;

namespace DevExpress.Xpo {

	[Serializable]
	public enum GroupOperatorType {
		And,
		Or
	}

}
