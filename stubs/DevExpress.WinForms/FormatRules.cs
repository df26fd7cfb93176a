// Stand-in for the DevExpress format-rule model (XtraEditors FormatRuleBase / FormatConditionRule* kinds,
// XtraGrid GridFormatRule and its collection) and the rule-manager contract the part
// 003_DevExpressXtraEditorsFrames builds on (IFormatRule, RuleType). Written from the
// callers: 003's FormatRule and SelvaVan's grid designers. Rules only hold their settings here.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace DevExpress.XtraEditors
{
    public enum FormatConditionValueType { Automatic, Number, Percent }
    public enum FormatConditionTopBottomType { Top, Bottom }
    public enum FormatConditionAboveBelowType { Above, Below, EqualOrAbove, EqualOrBelow }
    public enum FormatConditionUniqueDuplicateType { Unique, Duplicate }
    [Flags]
    public enum FilterDateType { None = 0, Today = 1, Yesterday = 2, Tomorrow = 4, ThisWeek = 8, LastWeek = 16, NextWeek = 32, ThisMonth = 64, LastMonth = 128, NextMonth = 256 }

    /// <summary>The condition part of a format rule. Each kind copies its own settings in Assign.</summary>
    public abstract class FormatConditionRuleBase
    {
        public FormatConditionRuleBase CreateInstance() => (FormatConditionRuleBase)Activator.CreateInstance(GetType());
        public virtual void Assign(FormatConditionRuleBase rule) { }
    }

    public class FormatConditionRule2ColorScale : FormatConditionRuleBase { }
    public class FormatConditionRule3ColorScale : FormatConditionRuleBase { }
    public class FormatConditionRuleDataBar : FormatConditionRuleBase { }
    public class FormatConditionRuleIconSet : FormatConditionRuleBase { }
    public class FormatConditionRuleDataUpdate : FormatConditionRuleBase { }

    public class FormatConditionRuleValue : FormatConditionRuleBase
    {
        public object Value1 { get; set; }
        public object Value2 { get; set; }
        public override void Assign(FormatConditionRuleBase rule)
        {
            if (rule is FormatConditionRuleValue v) { Value1 = v.Value1; Value2 = v.Value2; }
        }
    }

    public class FormatConditionRuleDateOccuring : FormatConditionRuleBase
    {
        public FilterDateType DateType { get; set; }
        public override void Assign(FormatConditionRuleBase rule)
        {
            if (rule is FormatConditionRuleDateOccuring d) DateType = d.DateType;
        }
    }

    public class FormatConditionRuleAboveBelowAverage : FormatConditionRuleBase
    {
        public FormatConditionAboveBelowType AverageType { get; set; }
        public override void Assign(FormatConditionRuleBase rule)
        {
            if (rule is FormatConditionRuleAboveBelowAverage a) AverageType = a.AverageType;
        }
    }

    public class FormatConditionRuleTopBottom : FormatConditionRuleBase
    {
        public FormatConditionTopBottomType TopBottom { get; set; }
        public decimal Rank { get; set; } = 10;
        public FormatConditionValueType RankType { get; set; } = FormatConditionValueType.Number;
        public override void Assign(FormatConditionRuleBase rule)
        {
            if (rule is FormatConditionRuleTopBottom t) { TopBottom = t.TopBottom; Rank = t.Rank; RankType = t.RankType; }
        }
    }

    public class FormatConditionRuleUniqueDuplicate : FormatConditionRuleBase
    {
        public FormatConditionUniqueDuplicateType FormatType { get; set; }
        public override void Assign(FormatConditionRuleBase rule)
        {
            if (rule is FormatConditionRuleUniqueDuplicate u) FormatType = u.FormatType;
        }
    }

    /// <summary>A rule given by a formula such as "[BookingClosed] = 'True'".</summary>
    public class FormatConditionRuleExpression : FormatConditionRuleBase
    {
        public string Expression { get; set; }
        /// <summary>The name the rule manager lists the rule under: its formula.</summary>
        public string FormulaDisplayName => Expression ?? string.Empty;
        public override void Assign(FormatConditionRuleBase rule)
        {
            if (rule is FormatConditionRuleExpression e) Expression = e.Expression;
        }
    }

    /// <summary>A format rule of a control: its condition and the column it reads.</summary>
    public abstract class FormatRuleBase
    {
        public string Name { get; set; }
        public bool Enabled { get; set; } = true;
        public bool StopIfTrue { get; set; }
        public object Tag { get; set; }
        public FormatConditionRuleBase Rule { get; set; }
        public abstract string ColumnFieldName { get; }
        public T RuleCast<T>() where T : FormatConditionRuleBase => Rule as T;
    }
}

namespace DevExpress.XtraEditors.Frames
{
    /// <summary>The kinds of rule the rule manager lists.</summary>
    public enum RuleType { ColorScale2, ColorScale3, DataBar, IconSet, CellValue, DatesOccurring, Average, RankedValues, UniqueOrDuplicate, DataUpdate, Formula }

    /// <summary>One rule as the rule manager edits it.</summary>
    public interface IFormatRule
    {
        string ColumnFieldName { get; set; }
        FormatConditionRuleBase RuleBase { get; set; }
        string Name { get; set; }
        string RuleName { get; set; }
        RuleType RuleType { get; set; }
        bool Enabled { get; set; }
        bool StopIfTrue { get; set; }
        object Tag { get; set; }
    }
}
