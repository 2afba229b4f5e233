namespace DevExpress.Xpo.DB.Helpers {
	using System.Collections;

	/// <summary>
	/// SQL text with "?" placeholders and the parameters that fill them, in order. Object is set
	/// on an identity insert whose new key is read back into that object.
	/// </summary>
	public class Query {
		string sql;
		ParameterCollection parameters;
		IXPSimpleObject obj;
		public Query(string sql) : this(sql, new ParameterCollection()) {}
		public Query(string sql, ParameterCollection parameters) {
			this.sql = sql;
			this.parameters = parameters;
		}
		public string Sql { get { return sql; } }
		public ParameterCollection Parameters { get { return parameters; } }
		public IXPSimpleObject Object { get { return obj; } set { obj = value; } }
	}
	public class QueryCollection : CollectionBase {
		public int Add(Query query) { return InnerList.Add(query); }
		public void AddRange(QueryCollection queries) { InnerList.AddRange(queries); }
		public void Reverse() { InnerList.Reverse(); }
		public Query this[int index] {
			get { return (Query)InnerList[index]; }
			set { InnerList[index] = value; }
		}
	}
}
