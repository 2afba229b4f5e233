/*
 * Defines the operator nodes of a criteria tree: comparisons, and/or groups, membership in a list
 * of values, null tests, negation, collection tests and ranges. Each node only stores its
 * operands, and convenience constructors wrap a property name in OperandProperty and a raw value
 * in OperandValue. Process hands the node to the ICriteriaProcessor overload for its own type, so
 * what a node means is decided by the processor.
 */
using System;
using System.Collections;

namespace DevExpress.Xpo {
	/// <summary>
	/// A comparison. The (property, value) forms compare a property with a constant; without a type
	/// the comparison is Equal.
	/// </summary>
	[Serializable]
	public class BinaryOperator : CriteriaOperator {
		CriteriaOperand leftOperand;
		CriteriaOperand rightOperand;
		BinaryOperatorType operatorType;
		/// <summary>
		/// Operands are stored as given, without null checks, and either side may be any operand,
		/// such as one property compared with another.
		/// </summary>
		public BinaryOperator(CriteriaOperand leftOperand, CriteriaOperand rightOperand, BinaryOperatorType type) {
			this.leftOperand = leftOperand;
			this.rightOperand = rightOperand;
			this.operatorType = type;
		}
		public BinaryOperator(string propertyName, object value, BinaryOperatorType type) : this(new OperandProperty(propertyName), new OperandValue(value), type) {}
		/// <summary>
		/// BinaryOperator("Age", 30) builds the same node as new BinaryOperator(new
		/// OperandProperty("Age"), new OperandValue(30), BinaryOperatorType.Equal).
		/// </summary>
		public BinaryOperator(string propertyName, object value) : this(propertyName, value, BinaryOperatorType.Equal) {}
		public CriteriaOperand LeftOperand { get { return leftOperand; } }
		public CriteriaOperand RightOperand { get { return rightOperand; } }
		public BinaryOperatorType OperatorType { get { return operatorType; } }
		/// <summary>
		/// Each class repeats this override because the compiler picks the ProcessOperator overload
		/// from the static type of this, here BinaryOperator. In a base class, this would have a
		/// different static type, so a different overload, or none, would match.
		/// </summary>
		internal override object Process(ICriteriaProcessor processor) { return processor.ProcessOperator(this); }
	}
	/// <summary>
	/// Operands joined with and/or; without a type they are joined with And. Null operands are
	/// skipped.
	/// </summary>
	[Serializable]
	public class GroupOperator : CriteriaOperator {
		GroupOperatorType operatorType;
		ArrayList operands = new ArrayList();
		public GroupOperator(GroupOperatorType type, params CriteriaOperator[] operands) {
			this.operatorType = type;
			// The params array is copied into the list, so changing the array afterwards does not
			// change the group. Operands returns the live list, however, so code that adds to it
			// does change the group.
			this.operands.AddRange(operands);
		}
		public GroupOperator(params CriteriaOperator[] operands) : this(GroupOperatorType.And, operands) {}
		public GroupOperatorType OperatorType { get { return operatorType; } }
		public ArrayList Operands { get { return operands; } }
		internal override object Process(ICriteriaProcessor processor) { return processor.ProcessOperator(this); }
	}
	/// <summary>
	/// The property equals one of the values.
	/// </summary>
	[Serializable]
	public class InOperator : CriteriaOperator {
		CriteriaOperand leftOperand;
		ArrayList operands = new ArrayList();
		public InOperator(string propertyName, ICollection values) {
			leftOperand = new OperandProperty(propertyName);
			// Values are wrapped once, at construction: {1, 2, 3} gives three OperandValue
			// entries, an empty collection gives none, and later changes to the source collection
			// are not seen.
			foreach(object value in values)
				operands.Add(new OperandValue(value));
		}
		public CriteriaOperand LeftOperand { get { return leftOperand; } }
		public ArrayList Operands { get { return operands; } }
		internal override object Process(ICriteriaProcessor processor) { return processor.ProcessOperator(this); }
	}
	[Serializable]
	public class NullOperator : CriteriaOperator {
		OperandProperty operand;
		public NullOperator(OperandProperty operand) { this.operand = operand; }
		/// <summary>
		/// NullOperator("Parent") is the same as new NullOperator(new OperandProperty("Parent"));
		/// unlike BinaryOperator, the operand here must be a property.
		/// </summary>
		public NullOperator(string propertyName) : this(new OperandProperty(propertyName)) {}
		public OperandProperty Operand { get { return operand; } }
		internal override object Process(ICriteriaProcessor processor) { return processor.ProcessOperator(this); }
	}
	[Serializable]
	public class NotOperator : CriteriaOperator {
		CriteriaOperator operand;
		public NotOperator(CriteriaOperator operand) { this.operand = operand; }
		public CriteriaOperator Operand { get { return operand; } }
		internal override object Process(ICriteriaProcessor processor) { return processor.ProcessOperator(this); }
	}
	/// <summary>
	/// The collection Property holds an element that meets Operand.
	/// </summary>
	[Serializable]
	public class ContainsOperator : CriteriaOperator {
		OperandProperty property;
		CriteriaOperator operand;
		public ContainsOperator(string collectionProperty, CriteriaOperator condition) {
			this.property = new OperandProperty(collectionProperty);
			this.operand = condition;
		}
		public OperandProperty Property { get { return property; } }
		public CriteriaOperator Operand { get { return operand; } }
		internal override object Process(ICriteriaProcessor processor) { return processor.ProcessOperator(this); }
	}
	/// <summary>
	/// LeftOperand &lt;= Property &lt;= RightOperand.
	/// </summary>
	[Serializable]
	public class BetweenOperator : CriteriaOperator {
		CriteriaOperand property;
		CriteriaOperand leftOperand;
		CriteriaOperand rightOperand;
		/// <summary>
		/// BetweenOperator("Price", 10, 20) stores Price as Property, 10 as LeftOperand and 20 as
		/// RightOperand; the bounds are kept in the order given and are not swapped.
		/// </summary>
		public BetweenOperator(string propertyName, object beginValue, object endValue) {
			property = new OperandProperty(propertyName);
			leftOperand = new OperandValue(beginValue);
			rightOperand = new OperandValue(endValue);
		}
		public CriteriaOperand Property { get { return property; } }
		public CriteriaOperand LeftOperand { get { return leftOperand; } }
		public CriteriaOperand RightOperand { get { return rightOperand; } }
		internal override object Process(ICriteriaProcessor processor) { return processor.ProcessOperator(this); }
	}
}
