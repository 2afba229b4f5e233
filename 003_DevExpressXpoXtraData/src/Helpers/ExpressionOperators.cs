namespace DevExpress.Xpo.XtraData.Helpers
{
	/// <summary>
	/// The order here is independent of ExpressionParser's arrays; that mapping goes through
	/// exOperators, not enum values.
	/// </summary>
	public enum ExpressionOperators {
		Equals,
		NotEquals,
		Greater,
		GreaterOrEqual,
		Less,
		LessOrEqual,
		Blanks,
		NonBlanks,
		Like,
		NotLike
	};
}
