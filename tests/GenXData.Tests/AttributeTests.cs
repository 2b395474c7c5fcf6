/*
 * Tests per-attribute settings on data sets built with the DataSetTestBase helpers. One test saves
 * and reloads a set, then changes a numeric column's display name, format, display unit, colors
 * and symbol. It saves again and checks that all of them survive a second reload. The other tests
 * attach classification rules to a column and read its distinct values with and without the
 * classification applied.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Threading.Tasks;
using SOLVEREX.Libraries.GenUnits;
using SOLVEREX.Libraries.GenXToolsCommon;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources;
using Xunit;
using Rule = SOLVEREX.Libraries.GenXToolsCommon.cDataClassifier.cClassificationRule;

namespace GenXData.Tests
{
    public class AttributeTests : DataSetTestBase
    {
        [Fact]
        public async Task AttributeSettingsAreSavedWithTheSetAndReadBack()
        {
            var dm = NewSet();
            await AddLas(dm);
            Assert.True(dm.FinalizeDataSources(true, false), LastError);
            dm = new DataSourceManager();
            Assert.True(dm.LoadDataSet(PathOf("set.xdb")), LastError);
            var rhob = dm.NumericAttributeFromColumn("Well", "RHOB");
            Assert.Equal("G/C3", rhob.GetUnitCaption(true));
            rhob.DisplayName = "Density";
            rhob.DisplayFormat = "0.0";
            // The internal unit stays G/C3, so a stored 2.55 is shown as 2.55 * 1000 = 2550 K/M3
            // under the format "0.0".
            rhob.DisplayUnitId = UnitHelper.GetUnit("K/M3").Code;
            rhob.DefaultColor = Color.Red;
            // The callbacks supply the color and symbol for 2.55 on first lookup. After the reload
            // the calls without them expect the saved values.
            rhob.GetDataColor(2.55, (key, n) => Color.Blue);
            rhob.GetDataSymbol(2.55, (key, n) => "Diamond");
            Assert.True(dm.FinalizeDataSources(true, false), LastError);

            dm = new DataSourceManager();
            Assert.True(dm.LoadDataSet(PathOf("set.xdb")), LastError);
            rhob = dm.NumericAttributeFromColumn("Well", "RHOB");
            Assert.Equal("Density", rhob.DisplayName);
            Assert.Equal("2550.0 (K/M3)", rhob.GetFormattedValue(rhob.ConvertToExternalFromInternal(2.55)));
            Assert.Equal(Color.Red.ToArgb(), rhob.DefaultColor.ToArgb());
            Assert.Equal(Color.Blue.ToArgb(), rhob.GetDataColor(2.55).ToArgb());
            Assert.Equal("Diamond", rhob.GetDataSymbol(2.55, null));
        }

        [Fact]
        public async Task DistinctValuesAreClassifiedByTheAttributesRules()
        {
            var dm = NewSet();
            await AddClip(dm);
            var name = dm.DisplayAttributeFromColumn("Fruit", "Name");
            // IsLike with "ap" replaces apple and apricot by "Stone fruit" and leaves banana.
            // Ordinal order puts the capital S before the lower-case b.
            var rule = new Rule { RuleType = Rule.eRuleType.IsLike, ReplacementData = "Stone fruit" };
            rule.SetValuesList("ap");
            var classifier = new cDataClassifier(null);
            classifier.AddRule(rule);
            name.DataClassificationRules = classifier.ToString();

            Assert.Equal(new[] { "apple", "apricot", "banana" }, name.GetDistinct(false, false, false, false).Select(d => (string)d.Data).OrderBy(s => s));
            Assert.Equal(new[] { "Stone fruit", "Stone fruit", "banana" }, name.GetDistinct(false, false, false, false, true).Select(d => (string)d.Data).OrderBy(s => s, StringComparer.Ordinal));

            // The two values are separated by a semicolon, so only apricot fails both and becomes
            // "Other", which sorts ordinally before "apple".
            var notLike = new Rule { RuleType = Rule.eRuleType.IsNotLike, ReplacementData = "Other" };
            notLike.SetValuesList("apple;banana");
            // The rule string passes through a new classifier before it is stored on the
            // attribute.
            name.DataClassificationRules = new cDataClassifier(notLike.RuleString()).ToString();
            Assert.Equal(new[] { "Other", "apple", "banana" }, name.GetDistinct(false, false, false, false, true).Select(d => (string)d.Data).OrderBy(s => s, StringComparer.Ordinal));
        }

        [Fact]
        public async Task QuotesInRuleValuesStayDataAndANumberRuleRefusesText()
        {
            var dm = NewSet();
            await AddClip(dm, "People", "Name\tAge\nO'Neil\t30\nSmith\t40\n");
            var rule = new Rule(Rule.eVariableType.vt_String) { ReplacementData = "Irish" };
            // The apostrophe must be matched literally for O'Neil to become "Irish".
            rule.SetValuesList("O'Neil");
            var name = dm.DisplayAttributeFromColumn("People", "Name");
            name.DataClassificationRules = new cDataClassifier(rule.RuleString()).ToString();
            Assert.Contains("Irish", name.GetDistinct(false, false, false, false, true).Select(d => (string)d.Data));

            var numberRule = new Rule(Rule.eVariableType.vt_Number) { ReplacementData = "old" };
            numberRule.SetValuesList("40");
            var age = dm.DisplayAttributeFromColumn("People", "Age");
            age.DataClassificationRules = numberRule.RuleString();
            // ToList reads the whole result, so the error from applying a number rule to this
            // column surfaces inside the assert.
            Assert.ThrowsAny<ApplicationException>(() => age.GetDistinct(false, false, false, false, true).ToList());
        }
    }
}
