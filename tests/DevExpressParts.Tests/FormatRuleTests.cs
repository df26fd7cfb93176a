using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Frames;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Columns;
using Xunit;

namespace DevExpressParts.Tests
{
    public class FormatRuleTests
    {
        [Fact]
        public void RuleFromGridRuleTakesItsSettingsAndNamesATopPercentRule()
        {
            var gridRule = new GridFormatRule
            {
                Name = "Format0",
                Column = new GridColumn { FieldName = "Amount" },
                Enabled = false,
                StopIfTrue = true,
                Tag = 7,
                Rule = new FormatConditionRuleTopBottom { TopBottom = FormatConditionTopBottomType.Top, Rank = 10, RankType = FormatConditionValueType.Percent }
            };

            var rule = new FormatRule(gridRule);

            Assert.Equal(RuleType.RankedValues, rule.RuleType);
            Assert.Equal("Top 10 %", rule.RuleName);
            Assert.Equal("Amount", rule.ColumnFieldName);
            Assert.Equal("Format0", rule.Name);
            Assert.False(rule.Enabled);
            Assert.True(rule.StopIfTrue);
            Assert.Equal(7, rule.Tag);
        }

        [Fact]
        public void FormulaRuleIsNamedByItsFormula()
        {
            var rule = new FormatRule(new GridFormatRule { Rule = new FormatConditionRuleExpression { Expression = "[BookingClosed] = 'True'" } });

            Assert.Equal(RuleType.Formula, rule.RuleType);
            Assert.Equal("[BookingClosed] = 'True'", rule.RuleName);
        }

        [Fact]
        public void RuleWithoutConditionKeepsTheTwoColorScaleKind()
        {
            var rule = new FormatRule(new GridFormatRule());

            Assert.Equal(RuleType.ColorScale2, rule.RuleType);
            Assert.Equal(DevExpress.XtraEditors.Controls.Localizer.Active.GetLocalizedString(DevExpress.XtraEditors.Controls.StringId.ColorScale2Name), rule.RuleName);
        }

        [Fact]
        public void AverageRuleOfAnUnlistedKindGetsAnEmptyName()
        {
            var rule = new FormatRule(new GridFormatRule { Rule = new FormatConditionRuleAboveBelowAverage { AverageType = (FormatConditionAboveBelowType)99 } });

            Assert.Equal(RuleType.Average, rule.RuleType);
            Assert.Equal(string.Empty, rule.RuleName);
        }

        [Fact]
        public void ApplyToRowIsNullForColorScalesAndFalseWhenUnsetOtherwise()
        {
            var scale = new FormatRule(new GridFormatRule { Rule = new FormatConditionRule3ColorScale() }) { ApplyToRow = true };
            var value = new FormatRule(new GridFormatRule { Rule = new FormatConditionRuleValue() });

            Assert.Null(scale.ApplyToRow);
            Assert.False(value.ApplyToRow);
        }

        [Fact]
        public void AssignCopiesTheConditionIntoANewInstance()
        {
            var source = new FormatRule(new GridFormatRule { Name = "r", Rule = new FormatConditionRuleUniqueDuplicate { FormatType = FormatConditionUniqueDuplicateType.Duplicate } });
            var target = new FormatRule();

            target.Assign(source);

            Assert.NotSame(source.RuleBase, target.RuleBase);
            Assert.Equal(FormatConditionUniqueDuplicateType.Duplicate, ((FormatConditionRuleUniqueDuplicate)target.RuleBase).FormatType);
            Assert.Equal(source.RuleName, target.RuleName);
            Assert.Equal(RuleType.UniqueOrDuplicate, target.RuleType);
        }

        [Fact]
        public void AssignOfARuleWithoutConditionCopiesItsName()
        {
            var target = new FormatRule();

            target.Assign(new FormatRule(new GridFormatRule { Name = "r" }));

            Assert.Null(target.RuleBase);
            Assert.Equal("r", target.Name);
        }

        [Fact]
        public void RulesDifferingOnlyInStopIfTrueAndTagAreEqual()
        {
            var condition = new FormatConditionRuleDataBar();
            var a = new FormatRule(new GridFormatRule { Name = "x", Rule = condition, StopIfTrue = true, Tag = 1 });
            var b = new FormatRule(new GridFormatRule { Name = "x", Rule = condition, StopIfTrue = false, Tag = 2 });

            Assert.Equal(a, b);
        }
    }
}
