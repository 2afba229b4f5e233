/*
 * Serializable comparison operators between two operands, including pattern matching with Like.
 */
using System;

namespace DevExpress.Xpo {
	[Serializable]
	public enum BinaryOperatorType { 
		Equal,
		NotEqual,
		Greater,
		Less,
		LessOrEqual,
		GreaterOrEqual,
		Like
	}
}
