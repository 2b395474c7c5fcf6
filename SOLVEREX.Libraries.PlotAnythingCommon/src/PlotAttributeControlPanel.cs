/*
 * Holds one dragged data field in a group box header. grpMain_DragOver accepts a drag only when
 * its first format name is on the list built from the Accepts properties. grpMain_DragDrop lets
 * CheckAttribute veto the field, then calls InitializeButton to store it, reset its filter and
 * raise AttributeChanged. Every setter for filtering or removal state ends in SetButtonState,
 * which rebuilds the caption and the header buttons from the shared fields. Header button events
 * are routed by Tag string to the toggle, clear, edit and remove actions, and the filter actions
 * raise FilterChanged after updating state.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using DevExpress.XtraEditors;

using SOLVEREX.Libraries.GenXToolsCommon;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources;
using Path = System.IO.Path;


using DevExpress.XtraEditors.ButtonsPanelControl;
using DevExpress.XtraGrid;
using DevExpress.XtraLayout.Customization;
using DevExpress.Utils;
using DevExpress.Utils.Menu;
using Melvevan.Libraries.VelviTia;
using DevExpress.XtraVerticalGrid.Rows;

namespace SOLVEREX.Libraries.PlotAnythingCommon
{
    [System.ComponentModel.Designer("System.Windows.Forms.Design.ParentControlDesigner, System.Design", typeof(System.ComponentModel.Design.IDesigner))]
    public partial class PlotAttributeControlPanel : UserControl
    {
        #region Events

        public delegate void AttributeChangedEventHandler();
        public event AttributeChangedEventHandler AttributeChanged;

        public delegate void FilterChangedEventHandler();
        public event FilterChangedEventHandler FilterChanged;

        public delegate void SortChangedEventHandler();
        public event SortChangedEventHandler SortChanged;

        /// <summary>
        /// The three Accepts flags and CustomAccepts feed the list built in grpMain_DragOver.
        /// CustomAccepts is compared with the drag's first format name, so it must hold that exact
        /// name, and an empty value adds nothing.
        /// </summary>
        public bool AcceptsString { get; set; } = true;
        public bool AcceptsNumbers { get; set; } = true;
        public bool AcceptsDates { get; set; } = true;
        public string CustomAccepts { get; set; } = "";
        /// <summary>
        /// Raised on drop before the field is taken. A handler sets bAllowable to false to reject
        /// the field, and with no handler every dropped field is kept.
        /// </summary>
        public delegate void CheckAttributeEventHandler(cDisplayAttribute oAttribute, ref bool bAllowable);
        public event CheckAttributeEventHandler CheckAttribute;

        /// <summary>
        /// Lets a handler rewrite the drop-down caption after it has been set to the field's
        /// display name. It is only raised while a field is set.
        /// </summary>
        public delegate void GetCustomTextEventHandler(ref string sText);
        public event GetCustomTextEventHandler GetCustomText;

        #endregion


        #region Members

        /// <summary>
        /// These must equal the Tag values given to the header buttons in InitializeComponent,
        /// because GetButton and grpMain_CustomButtonClick find buttons by Tag alone.
        /// </summary>
        private const string TOGGLE_FILTER = "togglefilter";
        private const string CLEAR_FILTER = "clearfilter";
        private const string EDIT_FILTER = "editfilter";
        private const string REMOVE_ATTR = "remove";

        private bool _allowFiltering = true;

        private bool _filterEnabled = false;

        private bool _allowRemove = true;

        private cDisplayAttribute _attribute;

        private bool _hideDisplayOptionsHeader = false;

        private string _caption;

        private FilterDefinition _filterDefinition;

        #endregion

        #region Constructors
        public PlotAttributeControlPanel()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Replaces the field and its filter state in one step. Each property setter already calls
        /// SetButtonState, so the last call recomputes the buttons once all three values are in
        /// place. Passing null for oAttribute empties the panel, as the remove action does.
        /// </summary>
        public void InitializeButton(cDisplayAttribute oAttribute, FilterDefinition templateFilterDefinition, bool templateFilterEnabled)
        {
            _attribute = oAttribute;
            this.FilterDefinition = templateFilterDefinition;
            this.FilterEnabled = templateFilterEnabled;


            SetButtonState();
            AttributeChanged?.Invoke();
        }


        #endregion


        #region Properties

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public cDisplayAttribute Attribute
        {
            get
            {
                return _attribute;
            }
        }

        /// <summary>
        /// A new drop-down control only changes the arrow at the next SetButtonState call, and the
        /// arrow shows only while a field is set.
        /// </summary>
        public IDXDropDownControl CustomDropDownControl
        {
            get
            {
                return ddbAttr.DropDownControl;
            }
            set
            {
                ddbAttr.DropDownControl = value;
            }
        }

        public string Caption
        {
            get
            {
                return _caption;
            }
            set
            {
                _caption = value;
                grpMain.Text = _caption;
            }
        }

        /// <summary>
        /// Writes go straight to the button text and are overwritten by the next SetButtonState
        /// call.
        /// </summary>
        public string AttributeCaption
        {
            get
            {
                return ddbAttr.Text;
            }
            set
            {
                ddbAttr.Text = value;
            }
        }


        public bool AllowFiltering
        {
            get
            {
                return _allowFiltering;
            }
            set
            {
                _allowFiltering = value;
                SetButtonState();
            }
        }

        public bool FilterEnabled
        {
            get
            {
                return _filterEnabled;
            }
            set
            {
                _filterEnabled = value;
                SetButtonState();
            }
        }

        public FilterDefinition FilterDefinition
        {
            get
            {
                return _filterDefinition;
            }
            set
            {
                _filterDefinition = value;
                SetButtonState();
            }
        }

        public bool AllowRemove
        {
            get
            {
                return _allowRemove;
            }
            set
            {
                _allowRemove = value;
                SetButtonState();
            }
        }

        public bool HideDisplayOptionsHeader
        {
            get
            {
                return _hideDisplayOptionsHeader;
            }
            set
            {
                _hideDisplayOptionsHeader = value;
            }
        }

        /// <summary>
        /// Reads and writes the toggle button directly, so a value set here lasts only until
        /// SetButtonState next recomputes Enabled from AllowFiltering.
        /// </summary>
        public bool CanToggleFilterStatus
        {
            get
            {
                return GetButton(TOGGLE_FILTER).Enabled;
            }

            set
            {
                GetButton(TOGGLE_FILTER).Enabled = value;
            }

        }

        #endregion



        #region Public Subs

        /// <summary>
        /// Recomputes every visual from _attribute, _allowFiltering, _filterEnabled and
        /// _allowRemove, so repeated calls give the same result. For example, with a field set,
        /// filtering allowed and the filter off, the toggle is enabled while clear and edit stay
        /// disabled. With no field, all filter buttons are hidden and disabled and the placeholder
        /// text returns.
        /// </summary>
        public void SetButtonState()
        {
            var buttonText = string.Empty;

            // The arrow needs both a field and a drop-down control, since without a field there is
            // nothing to configure.
            if(_attribute !=null && CustomDropDownControl != null)
            {
                ddbAttr.DropDownArrowStyle = DropDownArrowStyle.Show;
            }
            else
            {
                ddbAttr.DropDownArrowStyle = DropDownArrowStyle.Hide;
            }


            if (_attribute != null)
            {
                buttonText = _attribute.DisplayName;
                ddbAttr.Enabled = true;

                // Handlers may replace buttonText by ref before it is written to the button.
                GetCustomText?.Invoke(ref buttonText);


                GetButton(TOGGLE_FILTER).Visible = _allowFiltering;
                GetButton(CLEAR_FILTER).Visible = _allowFiltering;
                GetButton(EDIT_FILTER).Visible = _allowFiltering;

                GetButton(TOGGLE_FILTER).Enabled = _allowFiltering;
                // Clear and edit need filtering to be both allowed and switched on.
                GetButton(CLEAR_FILTER).Enabled = _allowFiltering && _filterEnabled;
                GetButton(EDIT_FILTER).Enabled = _allowFiltering && _filterEnabled;
                // Remove is never hidden here, only disabled.
                GetButton(REMOVE_ATTR).Enabled = _allowRemove;


                GetButton(TOGGLE_FILTER).Checked = _filterEnabled;
            }
            else
            {
                buttonText = ">> Drag Attributes here <<";
                ddbAttr.Enabled = false;

                GetButton(TOGGLE_FILTER).Visible = false;
                GetButton(CLEAR_FILTER).Visible = false;
                GetButton(EDIT_FILTER).Visible = false;

                GetButton(TOGGLE_FILTER).Enabled = false;
                GetButton(CLEAR_FILTER).Enabled = false;
                GetButton(EDIT_FILTER).Enabled = false;
                GetButton(REMOVE_ATTR).Enabled = false;


                // Keeps the check mark in step with _filterEnabled even while the toggle is
                // hidden.
                GetButton(TOGGLE_FILTER).Checked = _filterEnabled;
            }

            ddbAttr.Text = buttonText;
        }



        #endregion


        #region Private Subs


        /// <summary>
        /// Reads the object under the first format the drag offers and casts it to
        /// cDisplayAttribute, so it relies on DragOver having accepted that format. A dropped field
        /// always starts with no filter definition and filtering off. InitializeButton, and with it
        /// the AttributeChanged handlers, runs between the attribute's BeginUpdate and
        /// EndUpdate(false) calls.
        /// </summary>
        private void grpMain_DragDrop(object sender, System.Windows.Forms.DragEventArgs e)
        {
            var bAllowable = true;

            var oDisplayAttr = (cDisplayAttribute)e.Data.GetData(e.Data.GetFormats(false)[0], true);

            CheckAttribute?.Invoke(oDisplayAttr, ref bAllowable);


            if (bAllowable)
            {
                oDisplayAttr.BeginUpdate();
                this.InitializeButton(oDisplayAttr, null, false);
                oDisplayAttr.EndUpdate(false);
            }
        }

        private void grpMain_DragOver(object sender, System.Windows.Forms.DragEventArgs e)
        {
            // This should only be allowed to accept the relative type of attribute
            var oDataFormat = e.Data.GetFormats(false)[0];
            // The list is rebuilt on every DragOver, so changes to the Accepts properties take
            // effect during a drag. For example, with AcceptsDates false, a drag whose first
            // format is the full name of cDateAttribute gets None.
            var lstCompatibleDataFormats = new List<string>();

            if (AcceptsString)
                lstCompatibleDataFormats.Add(typeof(cStringAttribute).FullName);

            if (AcceptsDates)
                lstCompatibleDataFormats.Add(typeof(cDateAttribute).FullName);

            if (AcceptsNumbers)
                lstCompatibleDataFormats.Add(typeof(cNumericAttribute).FullName);

            if (!string.IsNullOrEmpty(CustomAccepts))
                lstCompatibleDataFormats.Add(CustomAccepts);

            // Only the first format is tested, which is the same one DragDrop reads.
            if (lstCompatibleDataFormats.Contains(oDataFormat))
            {
                e.Effect = DragDropEffects.Move;
            }
            else
            {
                e.Effect = DragDropEffects.None;
            }
        }

        /// <summary>
        /// Also wired to the checked and unchecked events, so toggle changes can arrive through
        /// either route. ToggleFilter only stores IsChecked, so repeated calls leave the same
        /// state, though FilterChanged fires each time. Tags not listed fall through and do
        /// nothing.
        /// </summary>
        private void grpMain_CustomButtonClick(object sender, DevExpress.XtraBars.Docking2010.BaseButtonEventArgs e)
        {
            string sTag = (string)e.Button.Properties.Tag ?? "";

            switch (sTag)
            {
                case TOGGLE_FILTER:
                    // A null IsChecked counts as unchecked.
                    ToggleFilter(e.Button.Properties.IsChecked.GetValueOrDefault(false));
                    break;
                case CLEAR_FILTER:
                    ClearFilter();
                    break;
                case EDIT_FILTER:
                    EditFilter();
                    break;
                case REMOVE_ATTR:
                    this.HandleRemoveAttribute();
                    break;
            }
        }


        /// <summary>
        /// Matches by Tag, treating null as an empty string on both sides. First throws if no
        /// header button carries the tag.
        /// </summary>
        private GroupBoxButton GetButton(string tag)
        {
            return grpMain.CustomHeaderButtons.Cast<GroupBoxButton>().First(b => ((string)b.Tag ?? "") == (tag ?? ""));
        }

        #region Remove Attribute

        /// <summary>
        /// Removing also clears the filter definition and switches filtering off. It raises
        /// AttributeChanged, not FilterChanged.
        /// </summary>
        private void HandleRemoveAttribute()
        {
            if (DevExpress.XtraEditors.XtraMessageBox.Show("Are you sure you wish to remove this Attribute?", "Confirm", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                this.InitializeButton(null, null, false);
            }
        }

        /// <summary>
        /// Enables or disables the remove button rather than hiding it, and SetButtonState
        /// overwrites the value from AllowRemove.
        /// </summary>
        public bool ShowClearButton
        {
            get
            {
                return GetButton(REMOVE_ATTR).Enabled;
            }

            set
            {
                GetButton(REMOVE_ATTR).Enabled = value;
            }
        }


        #endregion


        /// <summary>
        /// Only changes the enabled flag and keeps the stored FilterDefinition, so switching
        /// filtering back on restores the same filter.
        /// </summary>
        private void ToggleFilter(bool state)
        {
            this.FilterEnabled = state;
            FilterChanged?.Invoke();
        }

        private void ClearFilter()
        {
            // Leaves FilterEnabled as it was, so filtering can stay on with no definition.
            this.FilterDefinition = null;
            FilterChanged?.Invoke();
        }


        /// <summary>
        /// Opens the filter dialog on the current field and definition. On cancel nothing changes
        /// and no event fires, and the dialog is disposed when the using block ends.
        /// </summary>
        private void EditFilter()
        {
            using (var frm = new frmAttributeFilter(_attribute, this.FilterDefinition, true, true, true, true))
            {
                if (frm.ShowDialog() == DialogResult.OK)
                {
                    this.FilterDefinition = frm.FilterDefinition;
                    FilterChanged?.Invoke();
                }
            }
        }
        #endregion
    }
}
