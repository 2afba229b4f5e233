namespace DevExpress.Xpo.DB.Helpers {
	using System.Collections;

	/// <summary>
	/// A value of a query; derived parameters work their value out when the query runs.
	/// </summary>
	public class Parameter {
		object value;
		public Parameter(object value) { this.value = value; }
		public virtual object Value { get { return value; } }
	}
	public class ParameterCollection : CollectionBase {
		public int Add(Parameter parameter) { return InnerList.Add(parameter); }
		public void Insert(int index, Parameter parameter) { InnerList.Insert(index, parameter); }
		public Parameter this[int index] { get { return (Parameter)InnerList[index]; } }
	}
}
