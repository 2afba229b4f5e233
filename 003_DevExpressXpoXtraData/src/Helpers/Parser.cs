using System;
using System.Collections;


namespace DevExpress.Xpo.XtraData.Helpers {
	/// <summary>
	/// Turns a filter string into postfix order in Destination: "AND"/"OR" tokens and simple
	/// comparisons, each comparison prefixed with "!" when an odd number of NOTs enclose it.
	/// </summary>
	public class Parser {
		private ExpressionParser first;
		private ExpressionParser second;
		private string[] mainOperators = new string[] {"AND","OR"};
		private bool expressionsOperator;
		private ArrayList source = new ArrayList();
		private ArrayList destination = new ArrayList();
		private string[] operators = new string[]{"NOT","AND","OR","(",")"};
		/// <summary>
		/// Parentheses weigh more than AND/OR, so popping by weight stops at an open "(".
		/// </summary>
		private int[] weights = new int[]{1,1,1,2,2};
		private string notSymbol="!";
		int expressionsCount = 0;

		public Parser(string s){CreateSource(DeleteSpareSpaces(s));}
		public ArrayList Destination {get{return destination;}}
		public ExpressionParser First {get{return first;}}
		public ExpressionParser Second {get{return second;}}
		public bool ExpressionsOperator {get{return expressionsOperator;}}
		public int ExpressionsCount { get { return expressionsCount; } }
		
		/// <summary>
		/// Splits on NOT, AND, OR and parentheses, only while brackets and single quotes are
		/// balanced, so operator words inside [..] or '..' stay part of an operand. A word that goes
		/// on in a letter, digit or '_', as in Order or Notes, is a name and not an operator.
		/// </summary>
		private void CreateSource(string s) {
			string newS="", operation="";
			for(int k=0; k<s.Length; k++) {
				char c = s[k];
				newS += c;
				string prevS = newS;
				operation = LexParser(ref newS);
				if(operation.Length > 1 && k+1 < s.Length && (char.IsLetterOrDigit(s[k+1]) || s[k+1] == '_')) {
					newS = prevS;
					operation = "";
				}
				if(operation != "") {
					newS = newS.Trim();
					if(newS != "") {
						source.Add(newS);
						newS = "";
					}
					source.Add(operation);
					operation = "";
				}
			}
			if(newS != "")
				source.Add(newS.Trim());
			//inserting "()" if not exist 
			for(int i=0; i<source.Count; i++) {
				// A NOT that is not followed by "(" gets one wrapped around the next token, so
				// every NOT closes at a ")" where its count is dropped.
				if(source[i].ToString() == operators[0]) {
					if((source.Count-1 > i) && (source[i+1].ToString() != "(")) {
						source.Insert(i+1,"(");
						source.Insert(i+3,")");
					} 
				}
			}
			CreateDestination(source);
		}
		public bool IsOperation(string s) {
			for(int i=0; i<mainOperators.Length; i++)
				if(s == mainOperators.GetValue(i).ToString())
					return true;
			return false;
		}
		private int OperatorWeight(string s) {
			for(int i=0; i<operators.Length; i++)
				if(s == operators.GetValue(i).ToString())
					return (int)weights.GetValue(i);
			return -1;
		}
		private void DestinationAdd(string s, int notToken) {
			if (Convert.ToBoolean(notToken%2)) {
				s = notSymbol+s;
			}
			destination.Add(s);
		}
		/// <summary>
		/// Under an odd NOT count AND and OR swap places, applying De Morgan's rule to the negated
		/// group.
		/// </summary>
		private void StackAdd(ArrayList arr, string s, int notToken) {
			if (Convert.ToBoolean(notToken%2)) {
				s = s == mainOperators[0] ? 
				mainOperators[1] : mainOperators[0];
			}
			arr.Add(s);
		}
		private void AddStackToDestination(ArrayList arr) {
			string s=arr[arr.Count-1].ToString();
			arr.RemoveAt(arr.Count-1);
			destination.Add(s);
		}
		private void CreateDestination(ArrayList arr) {
			ArrayList tempArr = new ArrayList();
			ArrayList notParens = new ArrayList();
			string s = "";
			int notToken=0;
			for(int i=0; i<arr.Count; i++) {
				s=arr[i].ToString();
				if(IsOperation(s)) {
					// AND and OR have equal weight, so the earlier one is popped first: "a AND b
					// OR c" gives a b AND c OR.
					while(tempArr.Count > 0 && OperatorWeight(s) >= OperatorWeight(tempArr[tempArr.Count-1].ToString()))
						AddStackToDestination(tempArr);
					StackAdd(tempArr,s,notToken);
				} else if(s == "(") {
					tempArr.Add(s);
					notParens.Add(i > 0 && arr[i-1].ToString() == operators[0]);
				} else if(s == ")") {
					if (notToken > 0 && (bool)notParens[notParens.Count-1]) {
						notToken--;
					}
					notParens.RemoveAt(notParens.Count-1);

					while(tempArr[tempArr.Count-1].ToString() != "(") 
						AddStackToDestination(tempArr);
					tempArr.RemoveAt(tempArr.Count-1);
				} else if(s == operators[0]) {
					notToken++;
				} else {
					DestinationAdd(s,notToken);
				}
			}
			// Only the bottom stack entry is flushed; everything above it is left behind.
			if(tempArr.Count > 0 && !tempArr[0].Equals("(") && !tempArr[0].Equals(")"))
				destination.Add(tempArr[0]);
			MainExpressionsParser(destination);
		}
		
		/// <summary>
		/// Picks the two operands that come right before the first AND/OR; ExpressionsOperator is
		/// true for AND.
		/// </summary>
		private void MainExpressionsParser(ArrayList arr) {
			string s="", left="", right="";
			for(int i=0; i<destination.Count; i++) {
				s=destination[i].ToString();
				if(!IsOperation(s)) {
					right = s;
					if (i>0) {
						left = destination[i - 1].ToString();
					}
				} else {
					expressionsOperator = (s == mainOperators[0]);
					s=right;
					right=left;
					left=s;
					break;
				}
			}
			CreateMainExpressions(ref first,right);
			CreateMainExpressions(ref second,left);
		}
		public void CreateExpression(ref ExpressionParser exParser,string s) {CreateMainExpressions(ref exParser,s);}
		private void CreateMainExpressions(ref ExpressionParser exParser,string s) {
			// Strings of four characters or fewer are skipped, so this leaves exParser unchanged.
			if(s != null && s.Length > 4) {
				expressionsCount++;
				bool notToken = false;
				if(s[0].ToString() == notSymbol) {
					notToken = true;
					s = s.Substring(1,s.Length-1);
				} 
				exParser = new ExpressionParser(s,notToken);
			}
		}
		/// <summary>
		/// Returns the operator that ends s and cuts it off. Words need a leading space or must be
		/// the whole token, so "BAND" does not end in AND. A NOT ending "IS NOT" is skipped so "IS
		/// NOT NULL" stays together.
		/// </summary>
		private string LexParser(ref string s) {
			const string OPERTOR_IS_NOT_NULL = "IS NOT";
			if(CorrectQuote(s)) {
				for(int i=0; i < operators.Length; i++) {
					if(s.Length >= operators[i].Length &&
						operators[i] == s.Substring(s.Length-operators[i].Length,operators[i].Length).ToUpper())
						if((operators[i].Length != s.Length && s.Substring(s.Length-operators[i].Length-1,1) == " ") ||
							operators[i].Length == 1 || operators[i].Length == s.Length) 
							if(s.Length < OPERTOR_IS_NOT_NULL.Length || !(OPERTOR_IS_NOT_NULL == s.Substring(s.Length - OPERTOR_IS_NOT_NULL.Length, OPERTOR_IS_NOT_NULL.Length).ToUpper())) {
								s=s.Substring(0,s.Length-operators[i].Length); //do not delete spaces
								return operators[i];
							}
				}
			}
			return "";
		}
		private bool CorrectQuote(string s) {
			bool ret = true;
			if(DifferentQuotesCount(s,'[',']') != 0)
				ret = false;
			//for accepting quotes
			if(Convert.ToBoolean(DifferentQuotesCount(s,'\'','\'')%2))
				ret = false;
			return ret; //correct
		}
		private int DifferentQuotesCount(string s, char quote1, char quote2) {
			int count=0;
			foreach(char c in s) {
				if(c == quote1)
					count++;
				else if(c == quote2)
					count--;
			}
			return count;
		}
		/// <summary>
		/// Collapses runs of spaces to one, so operator matching can assume single spaces.
		/// </summary>
		private string DeleteSpareSpaces(string s) {
			bool t=false;
			string newS="";
			foreach(char c in s)
				if(c == ' ') {
					if(!t) {
						t=true;
						newS += c;
					}
				} else {
					t=false;
					newS += c;
				}
			return newS.Trim();
		}
	}
}
