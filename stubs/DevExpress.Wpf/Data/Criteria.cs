// Stand-in for DevExpress.Data.Filtering criteria operators (CriteriaOperator, GroupOperator, FunctionOperator,
// OperandProperty, OperandValue), written from the auto-complete editors of 007_InventoryPlus: a criteria tree that a
// list editor applies to its items (Contains / StartsWith on a property, joined with And / Or).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace DevExpress.Data.Filtering
{
    public enum GroupOperatorType { And, Or }

    public enum FunctionOperatorType { Contains, StartsWith, EndsWith }

    public abstract class CriteriaOperator
    {
        /// <summary>Whether a row meets the criteria.</summary>
        internal abstract object Evaluate(object row);

        internal bool Fit(object row) => Evaluate(row) is bool b && b;
    }

    public class OperandProperty : CriteriaOperator
    {
        public OperandProperty() { }
        public OperandProperty(string propertyName) { PropertyName = propertyName; }
        public string PropertyName { get; set; }
        internal override object Evaluate(object row) => Xpf.Editors.MemberValue.Get(row, PropertyName);
    }

    public class OperandValue : CriteriaOperator
    {
        public OperandValue() { }
        public OperandValue(object value) { Value = value; }
        public object Value { get; set; }
        internal override object Evaluate(object row) => Value;
    }

    public class CriteriaOperatorCollection : List<CriteriaOperator>
    {
    }

    public class FunctionOperator : CriteriaOperator
    {
        public FunctionOperator(FunctionOperatorType operatorType, params CriteriaOperator[] operands) : this(operatorType, (IEnumerable<CriteriaOperator>)operands) { }

        public FunctionOperator(FunctionOperatorType operatorType, IEnumerable<CriteriaOperator> operands)
        {
            OperatorType = operatorType;
            Operands.AddRange(operands);
        }

        public FunctionOperatorType OperatorType { get; set; }
        public CriteriaOperatorCollection Operands { get; } = new CriteriaOperatorCollection();

        /// <summary>Case-insensitive text test of the first operand against the second.</summary>
        internal override object Evaluate(object row)
        {
            string text = Convert.ToString(Operands.ElementAtOrDefault(0)?.Evaluate(row), CultureInfo.CurrentCulture) ?? string.Empty;
            string part = Convert.ToString(Operands.ElementAtOrDefault(1)?.Evaluate(row), CultureInfo.CurrentCulture) ?? string.Empty;
            switch (OperatorType)
            {
                case FunctionOperatorType.StartsWith: return text.StartsWith(part, StringComparison.CurrentCultureIgnoreCase);
                case FunctionOperatorType.EndsWith: return text.EndsWith(part, StringComparison.CurrentCultureIgnoreCase);
                default: return text.IndexOf(part, StringComparison.CurrentCultureIgnoreCase) >= 0;
            }
        }
    }

    public class GroupOperator : CriteriaOperator
    {
        public GroupOperator() { }

        public GroupOperator(GroupOperatorType operatorType, params CriteriaOperator[] operands)
        {
            OperatorType = operatorType;
            Operands.AddRange(operands);
        }

        public GroupOperatorType OperatorType { get; set; }
        public CriteriaOperatorCollection Operands { get; } = new CriteriaOperatorCollection();

        internal override object Evaluate(object row) =>
            OperatorType == GroupOperatorType.Or ? Operands.Any(o => o.Fit(row)) : Operands.All(o => o.Fit(row));
    }
}
