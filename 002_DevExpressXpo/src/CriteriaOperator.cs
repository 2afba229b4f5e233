using System;

namespace DevExpress.Xpo {
	/// <summary>
	/// Base of every criteria node. The generators walk a tree of nodes through ICriteria: each
	/// node hands itself to the matching ProcessOperator or ProcessOperand overload.
	/// </summary>
	[Serializable]
	public abstract class CriteriaOperator : ICriteria {
		internal abstract object Process(ICriteriaProcessor processor);
		object ICriteria.Process(ICriteriaProcessor processor) { return Process(processor); }
	}
	/// <summary>
	/// A leaf of the tree: a property path, a constant or an aggregate.
	/// </summary>
	[Serializable]
	public abstract class CriteriaOperand : CriteriaOperator {
	}
	/// <summary>
	/// A property path such as "EXIF.Make". "^." refers to the object of the outer query and "!"
	/// to the related property of a many-to-many link.
	/// </summary>
	[Serializable]
	public class OperandProperty : CriteriaOperand {
		string propertyName;
		public OperandProperty(string propertyName) { this.propertyName = propertyName; }
		public string PropertyName { get { return propertyName; } }
		internal override object Process(ICriteriaProcessor processor) { return processor.ProcessOperand(this); }
	}
	[Serializable]
	public abstract class OperandValueBase : CriteriaOperand {
		object value;
		protected OperandValueBase(object value) { this.value = value; }
		public object Value { get { return value; } }
		internal override object Process(ICriteriaProcessor processor) { return processor.ProcessOperand(this); }
	}
	/// <summary>
	/// A constant; a persistent object stands for its key.
	/// </summary>
	[Serializable]
	public class OperandValue : OperandValueBase {
		public OperandValue(object value) : base(value) {}
	}
	/// <summary>
	/// An aggregate over the collection Property, of AggregateProperty of the elements that meet
	/// Operand.
	/// </summary>
	[Serializable]
	public class AggregateOperand : CriteriaOperand {
		OperandProperty property;
		OperandProperty aggregateProperty;
		Aggregate aggregateType;
		CriteriaOperator operand;
		public AggregateOperand(OperandProperty collectionProperty, OperandProperty aggregateProperty, Aggregate aggregateType, CriteriaOperator condition) {
			this.property = collectionProperty;
			this.aggregateProperty = aggregateProperty;
			this.aggregateType = aggregateType;
			this.operand = condition;
		}
		public OperandProperty Property { get { return property; } }
		public OperandProperty AggregateProperty { get { return aggregateProperty; } }
		public Aggregate AggregateType { get { return aggregateType; } }
		public CriteriaOperator Operand { get { return operand; } }
		internal override object Process(ICriteriaProcessor processor) { return processor.ProcessOperand(this); }
	}
}
