/*
 * Visitor pair for criteria trees: a criteria node's Process passes itself to the processor, whose
 * overload for that operator or operand type handles it and returns an object.
 */
namespace DevExpress.Xpo {
	interface ICriteria {
		object Process(ICriteriaProcessor processor);
	}
	interface ICriteriaProcessor {
		object ProcessOperator(NullOperator theOperator);
		object ProcessOperator(NotOperator theOperator);
		object ProcessOperator(ContainsOperator theOperator);
		object ProcessOperator(BetweenOperator theOperator);
		object ProcessOperator(BinaryOperator theOperator);
		object ProcessOperator(InOperator theOperator);
		object ProcessOperator(GroupOperator theOperator);
		object ProcessOperand(OperandValueBase theOperand);
		object ProcessOperand(OperandProperty theOperand);
		object ProcessOperand(AggregateOperand theOperand);
	}
}
