namespace DevExpress.Xpo.Exceptions {
	using System;
	using System.Runtime.Serialization;
	using System.Globalization;
	using DevExpress.Xpo.DB;

	[Serializable]
	public class InvalidCriteriaFormatException : XpoException {
		string criteriaString;
		protected InvalidCriteriaFormatException(SerializationInfo info, StreamingContext context):base(info,context) {
			criteriaString = info.GetString("CriteriaString");
		}
		/// <summary>
		/// The criteria string is the message as it is, braces included; the inner exception is
		/// not part of the text.
		/// </summary>
		public InvalidCriteriaFormatException(string criteriaString, Exception innerException) : base(criteriaString, innerException) { this.criteriaString = criteriaString; }
		public string CriteriaString{ get { return criteriaString;}} 
	}
}
