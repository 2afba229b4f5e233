/*
 * Exception that keeps an operator name, with its message built from the
 * Generator_UnknownCriteriaOperator resource text.
 */
namespace DevExpress.Xpo.Exceptions {
	using System;
	using System.Runtime.Serialization;
	using DevExpress.Xpo.DB;

	[Serializable]
	public class UnknownCriteriaOperatorException : XpoException {
		string operatorName;
		protected UnknownCriteriaOperatorException(SerializationInfo info, StreamingContext context):base(info,context) {
			// Restores the name from the "OperatorName" key.
			operatorName = info.GetString("OperatorName");
		}
		public UnknownCriteriaOperatorException(string operatorName) : base(Res.GetString("Generator_UnknownCriteriaOperator", operatorName)) { this.operatorName = operatorName;}
		public string OperatorName{ get { return operatorName;}} 
	}
}
