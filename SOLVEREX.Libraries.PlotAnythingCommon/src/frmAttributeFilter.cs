/*
 * Loads the distinct values of the given attributes into a read-only grid when the dialog is
 * shown, then keeps three filters in step: the basic filter panel built by fuicMain, the custom
 * AttributeFilter control and the grid's own active filter. The grid model names its value
 * property Data, so a stored criteria string has the real column name replaced by Data on load and
 * put back when FilterDefinition is read. Because loading waits for the Shown event,
 * FilterDefinition returns null until the form has been shown and a filter set.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraEditors.Filtering;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraEditors.Filtering.Templates;
using DevExpress.XtraEditors.DXErrorProvider;
using DevExpress.XtraEditors.Repository;
using System.ComponentModel;
using DevExpress.Data.Filtering;
using DevExpress.XtraLayout;
using SOLVEREX.Controls.DevExpressExtensions.Grid;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsAttributes;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources;
using SOLVEREX.Libraries.GenXToolsCommon;
using SOLVEREX.Libraries.PlotAnythingCommon.UI;

namespace SOLVEREX.Libraries.PlotAnythingCommon
{
	public partial class frmAttributeFilter : Form
	{
      public frmAttributeFilter(IEnumerable<cDisplayAttribute> attributes, FilterDefinition filterDefinition, string actualColumnName)
      {
         Construct();
         _attributes = attributes;
         _filterDefinition = filterDefinition;
         _actualColumnName = actualColumnName;
      }

      /// <summary>
      /// Wraps the single attribute in a list and uses its ColumnName as the name to swap with
      /// Data; the boolean flags are not read here.
      /// </summary>
      public frmAttributeFilter(cDisplayAttribute oAttr, FilterDefinition filterDefinition, bool useGLobalFilter, bool useDataSourceFilter, bool useAttributeFilters, bool skipMyFilter)
      {
         Construct();
         _attributes = new List<cDisplayAttribute>() { oAttr, };
         _filterDefinition = filterDefinition;
         _actualColumnName = oAttr.ColumnName;
      }
      /// <summary>
      /// Assigning each field back through its property runs the setter, which unhooks and rehooks
      /// Click, so each button still ends with one Click handler.
      /// </summary>
      private void Construct()
      {
         InitializeComponent();
         grvResults.ApplyDefaultOptions();
         this.pnlApplyFilter = _pnlApplyFilter;
         this.cmdClearFilter = _cmdClearFilter;
         this.cmdOK = _cmdOK;
         this.cmdCancel = _cmdCancel;
      }

      IEnumerable<cDisplayAttribute> _attributes = new List<cDisplayAttribute>();
		FilterDefinition _filterDefinition;
		string _actualColumnName;

		/// <summary>
		/// Replaces the bracketed property reference in the criteria string, e.g. "[Data] = 'A'" with column
		/// Zone becomes "[Zone] = 'A'", which is both stored and turned into an SQL where clause.
		/// </summary>
		public FilterDefinition FilterDefinition
		{
			get
			{
				if (string.IsNullOrEmpty(grvResults.ActiveFilterString)) { return null; }
				string str = grvResults.ActiveFilterString.Replace("[Data]", "[" + _actualColumnName + "]");
				return new FilterDefinition { ConfigurationString = str, SQL = new SQLiteWhereGenerator().Process((CriteriaOperator)str) };
			}
		}

		#region  Attribute Data 

		/// <summary>
		/// Merges the distinct value lists of all attributes with Union, which drops entries that
		/// compare equal; the first attribute alone decides the grid's value type.
		/// </summary>
		void BuildAttributeData()
		{
			IEnumerable<DistinctResult> oResult = null;
			foreach (cDisplayAttribute oAttr in _attributes)
			{
				if (oResult == null)
				{
					oResult = oAttr.GetDistinct(false, false, false, false, false);
				}
				else
				{
					oResult = oResult.Union(oAttr.GetDistinct(false, false, false, false, false));
				}
			}

			ApplyDatasource(oResult, _filterDefinition?.ConfigurationString, _attributes.First());

		}

		/// <summary>
		/// Picks the generic model type from the attribute subclass so the grid column gets a
		/// string, date or double type; for any other subclass the data source is left unchanged.
		/// </summary>
		void ApplyDatasource(IEnumerable<DistinctResult> values, string filter, cDisplayAttribute filteringAttribute)
		{
			if (filteringAttribute is cStringAttribute)
			{
				grdResults.DataSource = new BindingList<FilterGridModel<string>>((from x in values
																				  select new FilterGridModel<string>
																				  {
																					  Data = x.Data.ToString(),
																					  Count = x.Count
																				  }).ToList());
			}
			else if (filteringAttribute is cDateAttribute)
			{
				grdResults.DataSource = new BindingList<FilterGridModel<DateTime>>((from x in values
																					select new FilterGridModel<DateTime>
																					{
																						Data = Convert.ToDateTime(x.Data),
																						Count = x.Count
																					}).ToList());
			}
			else if (filteringAttribute is cNumericAttribute)
			{
				grdResults.DataSource = new BindingList<FilterGridModel<double>>((from x in values
																				  select new FilterGridModel<double>
																				  {
																					  Data = Convert.ToDouble(x.Data),
																					  Count = x.Count
																				  }).ToList());
			}

			grdResults.ForceInitialize();
			// Columns[1] is Count because the model declares Data before Count, so only the value
			// column can be filtered.
			grvResults.Columns[1].OptionsFilter.AllowFilter = false;
			grvResults.OptionsView.ColumnAutoWidth = true;

			if (filteringAttribute is cDateAttribute)
			{
				grvResults.Columns[0].DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime;
				grvResults.Columns[0].DisplayFormat.FormatString = filteringAttribute.DisplayFormat;
			}
			// The custom filter is set up before fields are retrieved and before the initial
			// criteria are pushed into it.
			attributeFilter.Initialize(filteringAttribute);

			// Specify the collection of fields available
			// in the filter editor's field list.
			fuicMain.RetrieveFields();

			// Specify the filter criteria serialized as a string.
			if (!string.IsNullOrEmpty(filter))
			{
				// Strips the real column name back to Data so the criteria match the model
				// property in all three filters.
				filter = filter.Replace("[" + _actualColumnName + "]", "[Data]"); //strip the column name
				fuicMain.FilterCriteria = (CriteriaOperator)filter;
				attributeFilter.CurrentFilterString = filter;
				grvResults.ActiveFilterString = filter;
			}
		}
		#endregion //end Attribute Data

		#region  Events 


		void frmAttributeFilter_Shown(object sender, EventArgs e)
		{
			BuildAttributeData();
		}
		void fuicMain_FieldRetrieving(object sender, DevExpress.Utils.Filtering.FilteringUIFieldRetrievingEventArgs e)
		{
			// Keeps Count out of the basic filter panel, leaving only Data as a filter field.
			e.Cancel = e.PropertyName == "Count";

		}
		void fuicMain_FieldRetrieved(object sender, DevExpress.Utils.Filtering.FilteringUIFieldRetrievedEventArgs e)
		{
			var propertyCriteriaControl = (FilterUIEditorContainerEdit)e.Control;
			propertyCriteriaControl.Dock = System.Windows.Forms.DockStyle.Fill;
		}
		/// <summary>
		/// Clears the basic panel, the custom filter and the grid's filter, which makes FilterDefinition return null.
		/// </summary>
		void cmdClearFilter_Click(object sender, EventArgs e)
		{
			fuicMain.FilterCriteria = null;
			attributeFilter.CurrentFilterString = null;
			grvResults.ActiveFilterString = "";
		}
		void cmdOK_Click(object sender, EventArgs e)
		{
			this.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.Close();
		}
		void cmdCancel_Click(object sender, EventArgs e)
		{
			this.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.Close();
		}
		void grvResults_RowCountChanged(object sender, EventArgs e)
		{
			grpResult.Text = $"Attribute Data Result [{grvResults.RowCount} Values]";
		}
		/// <summary>
		/// A change in the basic filter panel drives the grid and is shown as text in the custom
		/// filter.
		/// </summary>
		void fuicMain_FilterCriteriaChanged(object sender, DevExpress.Utils.Filtering.FilterCriteriaChangedEventArgs e)
		{
			grvResults.ActiveFilterCriteria = e.FilterCriteria;
			attributeFilter.CurrentFilterString = e.FilterCriteria?.ToString();
		}

		void attributeFilter_ApplyFilter(string sqlFilter, string dxFilter)
		{
			// The custom filter's criteria string is parsed and applied to both the basic panel
			// and the grid.
			fuicMain.FilterCriteria = (CriteriaOperator)dxFilter;
			grvResults.ActiveFilterCriteria = (CriteriaOperator)dxFilter;
		}

		#endregion
		/// <summary>
		/// The Data property name must match the Data text that FilterDefinition and
		/// ApplyDatasource swap with the column name.
		/// </summary>
		class FilterGridModel<T>
		{
			public T Data { get; set; }
			public long Count { get; internal set; }
		}

	}
}
