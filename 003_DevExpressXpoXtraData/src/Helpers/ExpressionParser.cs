using System;

namespace DevExpress.Xpo.XtraData.Helpers {
	public class ExpressionParser {
//operators is sorted in that way, that will be found right operator
//from left to right; example (A>=B) (<> -some operator will be find first with >)
		private string []operators = new string[]{"<>",">=","<=","IS NULL","=","<",">","IS NOT NULL","LIKE"};
		/// <summary>
		/// Parallel to operators by index: entry i maps operators[i]; the extra last entry NotLike
		/// is only reached through the negated LIKE case.
		/// </summary>
		private ExpressionOperators[] exOperators = new ExpressionOperators[]{
			ExpressionOperators.NotEquals,ExpressionOperators.GreaterOrEqual,ExpressionOperators.LessOrEqual,
			ExpressionOperators.Blanks,ExpressionOperators.Equals,
			ExpressionOperators.Less,ExpressionOperators.Greater,
			ExpressionOperators.NonBlanks,ExpressionOperators.Like,
			ExpressionOperators.NotLike
		}; 
		private ExpressionOperators expressionOperator;
		private string left="";
		private string right="";
		public string Left {get {return left;}}
		public string Right {get {return right;}}
		public ExpressionOperators ExpressionOperator {get {return expressionOperator;}}
		public ExpressionParser(string s,bool notToken){CreateExpression(s,notToken);}
		/// <summary>
		/// Negation swaps each operator with its opposite four slots away: "&lt;&gt;" (0) becomes
		/// "=" (4), "IS NULL" (3) becomes "IS NOT NULL" (7); LIKE (8) jumps to NotLike at index
		/// operators.Length.
		/// </summary>
		private ExpressionOperators CreateExpressionOperator(int i, bool notToken) {
			int exOp;
			if(notToken) {
				if(i > 7)
					exOp = operators.Length;
				else
					exOp = (i < 4) ? i+4 : i-4;
			} else 
				exOp = i;
			return exOperators[exOp];
		}
		/// <summary>
		/// The first operator in list order with a match wins, so "a&gt;=b" splits on "&gt;="
		/// before "=" or "&gt;" are tried. The search starts at position 2, so LIKE at the start of
		/// "[Likes] LIKE 'a%'" is passed over; if nothing matches, Left and Right stay empty.
		/// </summary>
		private void CreateExpression(string expression,bool notToken) {
			for(int i = 0; i < operators.Length; i++) {
				string s=operators[i];
				// Only the search is upper-cased; Left and Right are cut from the original text,
				// so their case is kept.
				int pos = expression.ToUpper().IndexOf(s, 2);
				if(pos > 1) {
					left = expression.Substring(0,pos).Trim();
					right = expression.Substring(pos+s.Length,expression.Length-pos-s.Length).Trim();
					expressionOperator = CreateExpressionOperator(i, notToken);
					return;
				}
			}
		}
	}
}
