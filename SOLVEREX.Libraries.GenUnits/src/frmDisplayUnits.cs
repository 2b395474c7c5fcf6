/*
 * Lets the user switch unit conversion off, or pick a unit group with internal and display units.
 * Edits go into the cDisplayUnits object passed in through DisplayUnits, in place. On Shown the
 * group list is bound and the stored group is selected, which fires the group combo's change event
 * and refills both unit lists through LoadUnits. The radio handler enables the three combos only
 * while conversion is on, and choices are written back only when OK is clicked.
 */
using System;
using System.Linq;
using System.ComponentModel;
using System.Windows.Forms;

namespace SOLVEREX.Libraries.GenUnits
{
    public partial class frmDisplayUnits : Form
    {
        private cDisplayUnits _displayUnits;

        private void cmdOK_Click(System.Object sender, System.EventArgs e)
        {
            // No conversion is stored as group None with both unit ids set to -1; the OK button's
            // DialogResult then closes the form after this handler runs.
            if ((optNoUnit.Checked))
            {
                _displayUnits.UnitTypeId = GroupCodeEnum.None;
                _displayUnits.DisplayUnitId = -1;
                _displayUnits.InternalUnitId = -1;
            }
            else
            {
                var oGroup = (Group)cboUnitType.SelectedItem;
                var oIntUnit = (Unit)cboInternalUnit.SelectedItem;
                var oDispUnit = (Unit)cboDisplayUnit.SelectedItem;
                _displayUnits.UnitTypeId = oGroup.GroupCode;
                _displayUnits.DisplayUnitId = oDispUnit.Code;
                _displayUnits.InternalUnitId = oIntUnit.Code;
            }
        }

        private void frmDisplayUnits_Shown(System.Object sender, System.EventArgs e)
        {
            // The members are set before DataSource because binding selects the first group and
            // fires SelectedIndexChanged, whose handler casts SelectedValue to GroupCodeEnum.
            cboUnitType.DisplayMember = "DisplayName";
            cboUnitType.ValueMember = "GroupCode";
            cboUnitType.DataSource = UnitHelper.GetGroups().OrderBy(u => u.DisplayName).ToList();
            if (_displayUnits.UnitTypeId == GroupCodeEnum.None)
            {
                optNoUnit.Checked = true;
                optUnit.Checked = false;
            }
            else
            {
                optNoUnit.Checked = false;
                optUnit.Checked = true;

                var oGrp = UnitHelper.GetGroup(_displayUnits.UnitTypeId);
                if ((oGrp != null))
                    cboUnitType.SelectedItem = oGrp;
            }
        }

        private void LoadUnits(GroupCodeEnum iGroupCode)
        {
            cboInternalUnit.DisplayMember = "Caption";
            cboInternalUnit.ValueMember = "Code";
            cboInternalUnit.DataSource = UnitHelper.GetUnits(iGroupCode);
            // A stored id is reselected only if GetUnit finds it; otherwise the combo keeps the
            // first unit that binding chose.
            var oInternalUnit = UnitHelper.GetUnit(_displayUnits.InternalUnitId);
            if ((oInternalUnit != null))
                cboInternalUnit.SelectedItem = oInternalUnit;

            cboDisplayUnit.DisplayMember = "Caption";
            cboDisplayUnit.ValueMember = "Code";
            cboDisplayUnit.DataSource = UnitHelper.GetUnits(iGroupCode);
            var oDisplayUnit = UnitHelper.GetUnit(_displayUnits.DisplayUnitId);
            if ((oDisplayUnit != null))
                cboDisplayUnit.SelectedItem = oDisplayUnit;
        }


        private void cboUnitType_SelectedIndexChanged(System.Object sender, System.EventArgs e)
        {
            LoadUnits((GroupCodeEnum)cboUnitType.SelectedValue);
        }


        private void optNoUnit_CheckedChanged(System.Object sender, System.EventArgs e)
        {
            // Both radio buttons share this handler, so it reads optUnit rather than the sender.
            cboInternalUnit.Enabled = optUnit.Checked;
            cboDisplayUnit.Enabled = optUnit.Checked;
            cboUnitType.Enabled = optUnit.Checked;
        }

        public frmDisplayUnits()
        {

            // This call is required by the designer.
            InitializeComponent();

            // Add any initialization after the InitializeComponent() call.
            _cboUnitType.Name = "cboUnitType";
            _cmdOK.Name = "cmdOK";
            _optNoUnit.Name = "optNoUnit";
            _optUnit.Name = "optUnit";
        }

        public cDisplayUnits DisplayUnits
        {
            get { return _displayUnits; }
            set
            {
                // Null becomes a fresh cDisplayUnits so the Shown and OK handlers always have an
                // object to read and write.
                _displayUnits = value;
                if ((_displayUnits == null))
                    _displayUnits = new cDisplayUnits();
            }
        }
    }
}
