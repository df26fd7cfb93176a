/*
 * Wraps a conditional-formatting rule for editing. A FormatRule copies settings from a
 * FormatRuleBase, sorts its condition into a RuleType and builds a localized display name for it.
 * Assign copies another IFormatRule, building its condition with CreateInstance and then Assign.
 * ApplyToRow reports null for color-scale, data-bar and icon-set conditions, and a stored flag for
 * any other condition. ColumnNameInfo holds a column key, a display value and a name, and sorts by
 * the display value.
 */
namespace DevExpress.XtraEditors.Frames {
	using System;
	using DevExpress.Utils;
	using DevExpress.Utils.Localization;
	using DevExpress.XtraEditors;
	using DevExpress.XtraEditors.Controls;
	using DevExpress.XtraLayout;

	public class FormatRule : IFormatRule {
		public FormatRule() { }
		/// <summary>
		/// The condition is taken through RuleCast. SetRuleTypeAndRuleName runs last because it
		/// reads the RuleBase set here.
		/// </summary>
		public FormatRule(FormatRuleBase rule) {
			ColumnFieldName = rule.ColumnFieldName;
			RuleBase = rule.RuleCast<FormatConditionRuleBase>();
			Enabled = rule.Enabled;
			Name = rule.Name;
			StopIfTrue = rule.StopIfTrue;
			Tag = rule.Tag;
			SetRuleTypeAndRuleName();
		}
		/// <summary>
		/// The checks are separate ifs, not else-if, so the last matching check decides both
		/// results. If no check matches, the rule falls back to ColorScale2 with the
		/// ColorScale2Name string.
		/// </summary>
		protected void SetRuleTypeAndRuleName() {
			RuleType ruleType = RuleType.ColorScale2;
			string ruleName = string.Empty;
			ruleName = Localizer.Active.GetLocalizedString(StringId.ColorScale2Name);
			if(RuleBase is FormatConditionRule2ColorScale) {
				ruleType = RuleType.ColorScale2;
				ruleName = Localizer.Active.GetLocalizedString(StringId.ColorScale2Name);
			}
			if(RuleBase is FormatConditionRule3ColorScale) {
				ruleType = RuleType.ColorScale3;
				ruleName = Localizer.Active.GetLocalizedString(StringId.ColorScale2Name);
			}
			if(RuleBase is FormatConditionRuleDataBar) {
				ruleType = RuleType.DataBar;
				ruleName = Localizer.Active.GetLocalizedString(StringId.DataBarName);
			}
			if(RuleBase is FormatConditionRuleIconSet) {
				ruleType = RuleType.IconSet;
				ruleName = Localizer.Active.GetLocalizedString(StringId.IconSetsName);
			}
			if(RuleBase is FormatConditionRuleValue) {
				ruleType = RuleType.CellValue;
				ruleName = string.Format(Localizer.Active.GetLocalizedString(StringId.CellValueName));
			}
			// The name here is the enum member name from ToString, with no localization.
			if(RuleBase is FormatConditionRuleDateOccuring) {
				ruleType = RuleType.DatesOccurring;
				ruleName = (RuleBase as FormatConditionRuleDateOccuring).DateType.ToString();
			}
			if(RuleBase is FormatConditionRuleAboveBelowAverage) {
				ruleType = RuleType.Average;
				ruleName = GetAverageType(RuleBase as FormatConditionRuleAboveBelowAverage);
			}
			if(RuleBase is FormatConditionRuleTopBottom) {
				ruleType = RuleType.RankedValues;
				var topBottom = RuleBase as FormatConditionRuleTopBottom;
				// For example, Top with Rank 10 and a Percent rank type gives the localized top
				// word followed by " 10 %". A non-percent rank type adds no suffix.
				string persents = topBottom.RankType == FormatConditionValueType.Percent ? " %" : string.Empty;
				ruleName = string.Format("{0} {1}{2}", topBottom.TopBottom == FormatConditionTopBottomType.Top ? Localizer.Active.GetLocalizedString(StringId.TopName) : Localizer.Active.GetLocalizedString(StringId.BottomName), topBottom.Rank, persents);
			}
			if(RuleBase is FormatConditionRuleUniqueDuplicate) {
				ruleType = RuleType.UniqueOrDuplicate;
				ruleName = (RuleBase as FormatConditionRuleUniqueDuplicate).FormatType == FormatConditionUniqueDuplicateType.Duplicate ? Localizer.Active.GetLocalizedString(StringId.DuplicateName) : Localizer.Active.GetLocalizedString(StringId.UniqueName);
			}
			if(RuleBase is FormatConditionRuleDataUpdate) {
				ruleType = RuleType.DataUpdate;
				ruleName = Localizer.Active.GetLocalizedString(StringId.DataUpdateName);
			}
			if(RuleBase is FormatConditionRuleExpression) {
				ruleType = RuleType.Formula;
				ruleName = (RuleBase as FormatConditionRuleExpression).FormulaDisplayName;
			}
			RuleName = ruleName;
			RuleType = ruleType;
		}
		/// <summary>
		/// Any AverageType not listed returns an empty string.
		/// </summary>
		string GetAverageType(FormatConditionRuleAboveBelowAverage average) {
			string str = string.Empty;
			switch(average.AverageType) {
				case FormatConditionAboveBelowType.Above:
					str = Localizer.Active.GetLocalizedString(StringId.AboveName);
					break;
				case FormatConditionAboveBelowType.Below:
					str = Localizer.Active.GetLocalizedString(StringId.BelowName);
					break;
				case FormatConditionAboveBelowType.EqualOrAbove:
					str = Localizer.Active.GetLocalizedString(StringId.AboveOrEqualName);
					break;
				case FormatConditionAboveBelowType.EqualOrBelow:
					str = Localizer.Active.GetLocalizedString(StringId.BelowOrEqualName);
					break;
				default:
					break;
			}
			return str;
		}
		public FormatConditionRuleBase RuleBase { get; set; }
		public RuleType RuleType { get; set; }
		public string Name { get; set; }
		public string ColumnFieldName { get; set; }
		public string RuleName { get; set; }
		public bool Enabled { get; set; }
		public bool StopIfTrue { get; set; }
		public object Tag { get; set; }
		public string ColumnApplyToName { get; set; }
		bool? applyToRow;
		/// <summary>
		/// The getter ignores the stored value for complex conditions and returns null. For any
		/// other condition, the first read turns an unset flag into false and stores it. The setter
		/// stores the value even for complex conditions.
		/// </summary>
		public bool? ApplyToRow {
			get {
				if(!IsComplexRule(RuleBase)) return GetDefaultBoolValue();
				return null;
			}
			set {
				applyToRow = value;
			}
		}
		bool IsComplexRule(FormatConditionRuleBase rule) {
			return rule is FormatConditionRule2ColorScale || rule is FormatConditionRule3ColorScale || rule is FormatConditionRuleDataBar || rule is FormatConditionRuleIconSet;
		}
		bool? GetDefaultBoolValue() {
			if(!applyToRow.HasValue)
				applyToRow = false;
			return applyToRow;
		}
		/// <summary>
		/// A new condition is created only when the source has one. Otherwise the current RuleBase
		/// stays and still receives Assign. ColumnApplyToName and ApplyToRow are not copied.
		/// </summary>
		public virtual void Assign(IFormatRule formatRule) {
			ColumnFieldName = formatRule.ColumnFieldName;
			if(formatRule.RuleBase != null) RuleBase = formatRule.RuleBase.CreateInstance();
			if(RuleBase != null) RuleBase.Assign(formatRule.RuleBase);
			Name = formatRule.Name;
			RuleName = formatRule.RuleName;
			RuleType = formatRule.RuleType;
			Enabled = formatRule.Enabled;
			StopIfTrue = formatRule.StopIfTrue;
			Tag = formatRule.Tag;
		}
		/// <summary>
		/// StopIfTrue, Tag, ColumnApplyToName and ApplyToRow take no part in equality.
		/// </summary>
		public override bool Equals(object obj) {
			FormatRule r = obj as FormatRule;
			return r != null
				&& this.RuleBase == r.RuleBase
				&& this.Name == r.Name
				&& this.RuleType == r.RuleType
				&& this.ColumnFieldName == r.ColumnFieldName
				&& this.RuleName == r.RuleName
				&& this.Enabled == r.Enabled;
		}
		public override int GetHashCode() {
			return base.GetHashCode();
		}
	}
	public class ColumnNameInfo : IComparable<ColumnNameInfo> {
		public string Key { get; set; }
		public string Value { get; set; }
		public string Name { get; set; }
		public bool Visible { get; set; }
		/// <summary>
		/// The method returns -1 when other is null or this Value is null. Otherwise it uses the
		/// string CompareTo, which is culture-sensitive.
		/// </summary>
		public int CompareTo(ColumnNameInfo other) {
			if(other == null || Value == null)
				return -1;
			return Value.CompareTo(other.Value); 
		}
		public override string ToString() {
			return Value;
		}
	}
}
