/*
 * Edits a rule definition string through a parsed cDataClassifier. The caller sets Attribute and
 * RuleDefinition before showing the dialog, Load tags the radio buttons with their enum values,
 * and Shown fills lvRules from the classifier. Selecting a rule in lvRules makes it the current
 * rule, and its fields are copied into the editors. Edits in the text boxes, radio buttons and
 * value list are then written straight back into that rule object and its list label. The _loading
 * flag is raised whenever the form itself writes into controls, so that change handlers do not
 * echo those writes back into the rule.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using DevExpress.XtraEditors;

namespace SOLVEREX.Libraries.GenXToolsCommon
{
    [DesignerGenerated()]
    public partial class frmDataClassificationRules : DevExpress.XtraEditors.XtraForm
    {
        /// <summary>
        /// Decides which rule kind cmdAdd creates and whether the string-only options are enabled.
        /// The Attribute setter also uses it to fill lstValues.
        /// </summary>
        private SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes.cDisplayAttribute _attribute;
        /// <summary>
        /// Holds the caller's string until OK replaces it with the serialized classifier. Cancel
        /// therefore leaves the getter returning the original text, and edits to _dataClassifier
        /// are dropped.
        /// </summary>
        private string _ruleDef;
        /// <summary>
        /// The rule being edited. All editor handlers read and write this object directly, so
        /// changes land in _dataClassifier without a separate save step.
        /// </summary>
        private cDataClassifier.cClassificationRule _rule;
        private cDataClassifier _dataClassifier;
        /// <summary>
        /// True while the form fills controls itself. The TextChanged, CheckedChanged and
        /// SelectedIndexChanged handlers check it so that programmatic updates are not written back
        /// into _rule.
        /// </summary>
        private bool _loading;

        public delegate void PreviewOnPlot_Delegate();
        /// <summary>
        /// Optional callback from the caller. When it is null, Shown disables cmdPreview and
        /// cmdPreview_Click does nothing.
        /// </summary>
        public PreviewOnPlot_Delegate PreviewOnPlot;

        public frmDataClassificationRules()
        {
            InitializeComponent();
        }

        private void OK_Button_Click(object sender, EventArgs e)
        {
            // Serializing here makes RuleDefinition return the edited rules, in their current
            // order, once the dialog closes with OK.
            _ruleDef = _dataClassifier.ToString();
            DialogResult = DialogResult.OK;
            this.Close();
        }

        private void Cancel_Button_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            this.Close();
        }

        public string RuleDefinition
        {
            get
            {
                return _ruleDef;
            }
            set
            {
                // Parsing happens on assignment, so this must be set before the form is shown,
                // because RefreshList enumerates _dataClassifier.
                _ruleDef = value;
                _dataClassifier = new cDataClassifier(_ruleDef);
            }
        }


        private void frmDataReplacementOptions_Shown(object sender, EventArgs e)
        {
            if (_attribute != null)
                this.Text = "Data Classification Rules for " + _attribute.DisplayName;
            // PreviewOnPlot must be assigned before Shown for the button to be enabled, because it
            // is checked only here.
            cmdPreview.Enabled = PreviewOnPlot != null;

            RefreshList();
            // Starts with no current rule, which disables the editors. Both validators then see a
            // null rule and blank the status labels, replacing the designer's placeholder text.
            CurrentRule = null;
            ValidateReplacementValue();
            ValidateSearchValues();
        }

        ListViewItem AddRule(cDataClassifier.cClassificationRule oRule)
        {
            ListViewItem oLVItem = lvRules.Items.Add(oRule.ToString());
            oLVItem.Checked = oRule.Active;
            // Tag is assigned after Checked, so an ItemCheck raised by the previous line finds no
            // rule and the handler's null check skips it.
            oLVItem.Tag = oRule;
            // Offset by one so rule type value 0 takes image 1, leaving index 0 of the image list
            // to its first entry.
            oLVItem.ImageIndex = (int)oRule.RuleType + 1;
            return oLVItem;
        }

        void RefreshList()
        {
            // Rebuilding from GetRules makes the list order match the classifier's order, which is
            // how moves become visible.
            lvRules.Items.Clear();
            _loading = true;

            _dataClassifier.GetRules().ForEach(oRule => AddRule(oRule));

            // The rebuilt list has no selection, so these buttons end up disabled until a rule is
            // picked again, while _rule still refers to the last current rule.
            cmdDelete.Enabled = lvRules.SelectedItems.Count > 0;
            cmdUp.Enabled = lvRules.SelectedItems.Count > 0;
            cmdDown.Enabled = lvRules.SelectedItems.Count > 0;
            _loading = false;
        }

        private void frmDataReplacementOptions_Load(object sender, EventArgs e)
        {
            // Each radio button carries its enum value in Tag, so the shared CheckedChanged
            // handlers can cast the tag back instead of testing which control sent the event. Load
            // runs before Shown, so the tags are in place before any rule is loaded.
            optConstantValue.Tag = cDataClassifier.cClassificationRule.eReplacementType.Constant;
            optTrim.Tag = cDataClassifier.cClassificationRule.eReplacementType.Trim;
            optUpper.Tag = cDataClassifier.cClassificationRule.eReplacementType.UpperCase;
            optLower.Tag = cDataClassifier.cClassificationRule.eReplacementType.LowerCase;

            optIsLike.Tag = cDataClassifier.cClassificationRule.eRuleType.IsLike;
            optIsNotLike.Tag = cDataClassifier.cClassificationRule.eRuleType.IsNotLike;
            optList.Tag = cDataClassifier.cClassificationRule.eRuleType.List;
            optRange.Tag = cDataClassifier.cClassificationRule.eRuleType.Range;
        }

        cDataClassifier.cClassificationRule CurrentRule
        {
            set
            {
                _rule = value;
                var selectedValues = new ArrayList();
                // Every control write below would fire a change handler. The flag keeps those
                // handlers from rewriting _rule or rebuilding txtRule from the list selection.
                _loading = true;
                try
                {
                    txtRule.Enabled = _rule != null;
                    txtReplacment.Enabled = _rule != null;

                    // The non-short-circuit & evaluates both sides. Pattern matching and the case
                    // and trim options are offered only for string attributes, so numeric rules
                    // are limited to List and Range with a constant replacement.
                    optIsLike.Enabled = _rule != null & _attribute is SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes.cStringAttribute;
                    optIsNotLike.Enabled = _rule != null & _attribute is SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes.cStringAttribute;
                    optList.Enabled = _rule != null;
                    optRange.Enabled = _rule != null;

                    optLower.Enabled = _rule != null & _attribute is SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes.cStringAttribute;
                    optTrim.Enabled = _rule != null & _attribute is SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes.cStringAttribute;
                    optUpper.Enabled = _rule != null & _attribute is SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes.cStringAttribute;

                    cmdDelete.Enabled = _rule != null;
                    cmdUp.Enabled = _rule != null;
                    cmdDown.Enabled = _rule != null;

                    // When the rule is null, the editors are disabled but keep their previous text
                    // and checks.
                    lstValues.Enabled = _rule != null;

                    if (_rule != null)
                    {
                        txtRule.Text = _rule.ValuesList;
                        txtReplacment.Text = _rule.ReplacementData;
                        switch (_rule.RuleType)
                        {
                            case cDataClassifier.cClassificationRule.eRuleType.IsLike:
                                optIsLike.Checked = true;
                                break;
                            case cDataClassifier.cClassificationRule.eRuleType.IsNotLike:
                                optIsNotLike.Checked = true;
                                break;
                            case cDataClassifier.cClassificationRule.eRuleType.List:
                                optList.Checked = true;
                                break;
                            case cDataClassifier.cClassificationRule.eRuleType.Range:
                                optRange.Checked = true;
                                break;
                        }

                        switch (_rule.ReplacementType)
                        {
                            case cDataClassifier.cClassificationRule.eReplacementType.Constant:
                                optConstantValue.Checked = true;
                                break;
                            case cDataClassifier.cClassificationRule.eReplacementType.Trim:
                                optTrim.Checked = true;
                                break;
                            case cDataClassifier.cClassificationRule.eReplacementType.LowerCase:
                                optLower.Checked = true;
                                break;
                            case cDataClassifier.cClassificationRule.eReplacementType.UpperCase:
                                optUpper.Checked = true;
                                break;
                        }
                        // Re-selects the rule's stored values in lstValues so the list shows what
                        // the rule matches. SelectedIndexChanged is suppressed here, so txtRule
                        // keeps the rule's own text.
                        selectedValues.AddRange(_rule.Values);
                        lstValues.SelectedItems.Clear();
                        foreach (string oVal in selectedValues)
                            lstValues.SelectedItems.Add(oVal);
                    }
                }
                catch (Exception)
                {
                }
                finally
                {
                    // Reset in finally so the handlers work again even when loading throws. The
                    // empty catch discards such an exception.
                    _loading = false;
                }
                ValidateReplacementValue();
                ValidateSearchValues();
            }
        }

        private void cmdDelete_Click(object sender, EventArgs e)
        {
            if (lvRules.SelectedItems.Count > 0)
            {
                // The rule is removed from the classifier first, and then its list item is
                // removed.
                _dataClassifier.DeleteRule((cDataClassifier.cClassificationRule)lvRules.SelectedItems[0].Tag);
                if (!_loading)
                    lvRules.SelectedItems[0].Remove();
            }
        }

        private void cmdAdd_Click(object sender, EventArgs e)
        {
            cDataClassifier.cClassificationRule oRule = null;
            if (_attribute is SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes.cStringAttribute)
            {
                // The variable type chosen here decides later whether ValidateReplacementValue and
                // ValidateSearchValues check for numbers.
                oRule = new cDataClassifier.cClassificationRule(cDataClassifier.cClassificationRule.eVariableType.vt_String);
            }
            else if (_attribute is SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes.cNumericAttribute)
            {
                oRule = new cDataClassifier.cClassificationRule(cDataClassifier.cClassificationRule.eVariableType.vt_Number);
            }

            _dataClassifier.AddRule(oRule);
            // Selecting the new item raises ItemSelectionChanged, and the explicit assignment
            // below makes the new rule current either way.
            AddRule(oRule).Selected = true;
            CurrentRule = oRule;
        }

        private void txtRule_TextChanged(object sender, EventArgs e)
        {
            if (!_loading)
            {
                // SetValuesList turns the text into the rule's Values, which ValidateSearchValues
                // counts. The label is updated only when a rule is selected in lvRules.
                _rule.SetValuesList(txtRule.Text);
                if (lvRules.SelectedItems.Count > 0)
                    lvRules.SelectedItems[0].Text = _rule.ToString();
                ValidateSearchValues();
            }
        }

        private void txtReplacment_TextChanged(object sender, EventArgs e)
        {
            if (!_loading)
            {
                // Writes on every keystroke, so the label and validation follow partial input.
                _rule.ReplacementData = txtReplacment.Text;
                if (!_loading)
                    if (lvRules.SelectedIndices.Count > 0)
                        lvRules.SelectedItems[0].Text = _rule.ToString();
                ValidateReplacementValue();
            }
        }

        bool ValidateReplacementValue()
        {
            bool isOk = true;
            if (_rule != null)
            {

                double d;
                switch (_rule.VariableType)
                {
                    case cDataClassifier.cClassificationRule.eVariableType.vt_Number:
                        {
                            // Only numeric rules are checked, using current-culture parsing. For
                            // example, "3.5" passes, while "abc" or an empty box fails, turns the
                            // box salmon and disables OK. Text replacements always pass.
                            isOk = double.TryParse(_rule.ReplacementData, out d);
                            break;
                        }
                    default:
                        {
                            break;
                        }
                }

                if (isOk)
                {
                    txtReplacment.BackColor = Color.White;
                    lblReplaceStatus.Text = "Replacement value is Valid.";
                    OK_Button.Enabled = true;
                }
                else
                {
                    txtReplacment.BackColor = Color.LightSalmon;
                    lblReplaceStatus.Text = "Replacement value not a valid Number.";
                    OK_Button.Enabled = false;
                }
            }
            else
            {
                lblReplaceStatus.Text = "";
                OK_Button.Enabled = _dataClassifier.GetRules().TrueForAll(r => r.VariableType != cDataClassifier.cClassificationRule.eVariableType.vt_Number || double.TryParse(r.ReplacementData, out _));
            }
            // With no rule, this returns true and enables OK_Button when every numeric rule's
            // replacement is a number.
            return isOk;
        }

        bool ValidateSearchValues()
        {
            double d;
            int invalidCount = 0;
            if (_rule != null)
            {
                switch (_rule.VariableType)
                {
                    case cDataClassifier.cClassificationRule.eVariableType.vt_Number:
                        {
                            // Counts values that do not parse. For Values "1", "x" and "3",
                            // invalidCount is 1 and the label reads "1 out of 3 Search values are
                            // not valid Numbers". Unlike the replacement check, this never changes
                            // OK_Button.
                            foreach (string oValue in _rule.Values)
                                invalidCount += (double.TryParse(oValue, out d) ? 0 : 1);
                            break;
                        }
                    default:
                        {
                            break;
                        }
                }

                if (invalidCount == 0)
                {
                    txtRule.BackColor = Color.White;
                    lblSearchValueStatus.Text = "All " + _rule.Values.Count.ToString() + " Search values are Valid.";
                }
                else
                {
                    txtRule.BackColor = Color.LightSalmon;
                    lblSearchValueStatus.Text = invalidCount.ToString() + " out of " + _rule.Values.Count.ToString() + " Search values are not valid Numbers.";
                }
            }
            else
            {
                lblSearchValueStatus.Text = "";
            }

            return invalidCount == 0;
        }

        public SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes.cDisplayAttribute Attribute
        {
            set
            {
                String sVal = "";
                _attribute = value;
                // Cleared first so that assigning another attribute replaces the pick list instead
                // of appending to it.
                lstValues.Items.Clear();
                var oList = _attribute.GetDistinct(true, true, true, false, false);
                foreach (XToolsDataSources.DistinctResult L in oList)
                {
                    if (L.Data is DBNull)
                    {
                        // Database nulls are shown with this placeholder text, so choosing it puts
                        // "<<Empty>>" into the rule text.
                        sVal = "<<Empty>>";
                    }
                    else
                    {
                        sVal = Conversions.ToString(L.Data);
                    }

                    lstValues.Items.Add(sVal);
                }
            }
        }

        private void cmdUp_Click(object sender, EventArgs e)
        {
            // _rule, not the list selection, decides which rule moves. RefreshList then redraws
            // the new order.
            _dataClassifier.MoveRule(_rule, true);
            RefreshList();
        }

        private void cmdDown_Click(object sender, EventArgs e)
        {
            _dataClassifier.MoveRule(_rule, false);
            RefreshList();
        }

        private void lvRules_ItemCheck(object sender, ItemCheckEventArgs e)
        {
            var oRule = (cDataClassifier.cClassificationRule)lvRules.Items[e.Index].Tag;
            if (oRule != null)
            {
                // NewValue is the state the box is about to take, so Active is updated before the
                // check mark changes. The label is refreshed with the rule's new text.
                oRule.Active = e.NewValue == CheckState.Checked;
                lvRules.Items[e.Index].Text = oRule.ToString();
            }
        }

        private void lvRules_ItemSelectionChanged(object sender, ListViewItemSelectionChangedEventArgs e)
        {
            // This uses SelectedItems instead of e.Item because the event fires for both
            // deselection and selection. When one item is deselected, the first remaining selected
            // item still becomes current.
            if (lvRules.SelectedItems.Count > 0)
            {
                CurrentRule = (cDataClassifier.cClassificationRule)lvRules.SelectedItems[0].Tag;
            }
            else
            {
                CurrentRule = null;
            }
        }

        private void cmdPreview_Click(object sender, EventArgs e)
        {
            if (PreviewOnPlot != null)
                PreviewOnPlot();
        }

        /// <summary>
        /// Shared by the four rule-type radio buttons. It fires for the button losing its check as
        /// well as the one gaining it, and only the checked one sets RuleType.
        /// </summary>
        private void CheckedChanged(object sender, EventArgs e)
        {
            var ckBoxSender = (RadioButton)sender;
            if (_rule != null)
                if (!_loading)
                {
                    if (ckBoxSender.Checked)
                    {
                        _rule.RuleType = (cDataClassifier.cClassificationRule.eRuleType)Conversions.ToInteger(ckBoxSender.Tag);
                        switch (_rule.RuleType)
                        {
                            case cDataClassifier.cClassificationRule.eRuleType.List:
                                // List and pattern rules use MultiSimple, where each click toggles
                                // one value. Range uses MultiExtended, so a shift-click selects a
                                // contiguous span whose ends become the bounds.
                                lstValues.SelectionMode = SelectionMode.MultiSimple;
                                break;

                            case cDataClassifier.cClassificationRule.eRuleType.IsLike:
                            case cDataClassifier.cClassificationRule.eRuleType.IsNotLike:
                                lstValues.SelectionMode = SelectionMode.MultiSimple;
                                break;

                            case cDataClassifier.cClassificationRule.eRuleType.Range:
                                lstValues.SelectionMode = SelectionMode.MultiExtended;
                                break;
                        }
                    }
                    // Updates the current rule's label and icon with the same +1 image offset used
                    // by AddRule.
                    if (lvRules.SelectedItems.Count > 0)
                    {
                        lvRules.SelectedItems[0].Text = _rule.ToString();
                        lvRules.SelectedItems[0].ImageIndex = (int)_rule.RuleType + 1;
                    }
                }
        }

        private void lstValues_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (!_loading)
                BuildRuleFromList();
        }

        private void BuildRuleFromList()
        {
            String sVal = "";
            // Both branches rebuild txtRule from the list selection. Setting txtRule.Text raises
            // TextChanged, which stores the values in the rule and validates them.
            switch (_rule.RuleType)
            {
                case cDataClassifier.cClassificationRule.eRuleType.List:
                case cDataClassifier.cClassificationRule.eRuleType.IsLike:
                case cDataClassifier.cClassificationRule.eRuleType.IsNotLike:
                    // Joins with a leading separator and then drops it. For example, selecting "A"
                    // and "B" gives ";A;B", which becomes "A;B".
                    foreach (string oItem in lstValues.SelectedItems)
                        sVal = sVal + ";" + oItem;

                    if (sVal.Length > 0)
                        sVal = sVal.Remove(0, 1);

                    break;

                case cDataClassifier.cClassificationRule.eRuleType.Range:
                    // Takes the first and last selected items in list order, not by numeric value.
                    // For example, selecting 10, 20 and 30 gives "10;30", and a single selection
                    // gives just "10".
                    if (lstValues.SelectedItems.Count > 0)
                    {
                        {
                            string f = Conversions.ToString(lstValues.SelectedItems[0]);
                            sVal = f;
                        }
                    }
                    if (lstValues.SelectedItems.Count > 1)
                    {
                        string l = Conversions.ToString(lstValues.SelectedItems[lstValues.SelectedItems.Count - 1]);
                        sVal = sVal + ";" + l;
                    }

                    break;
            }

            txtRule.Text = sVal;
        }

        private void ReplacementType_CheckedChanged(object sender, EventArgs e)
        {
            var ckBoxSender = (RadioButton)sender;
            if (_rule != null)
                if (!_loading)
                {
                    _rule.ReplacementType = (cDataClassifier.cClassificationRule.eReplacementType)Conversions.ToInteger(ckBoxSender.Tag);
                    // The replacement text applies only to Constant rules, so the box is disabled
                    // for the case and trim options.
                    txtReplacment.Enabled = _rule.ReplacementType == cDataClassifier.cClassificationRule.eReplacementType.Constant;
                }
        }
    }
}
