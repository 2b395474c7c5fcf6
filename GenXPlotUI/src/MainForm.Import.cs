/*
 * Imports data from a connector into a new data source. It shows the connector's properties
 * dialog, asks the user for a name, then has the data manager create a table, attach the connector
 * and refresh it. Afterwards it rebuilds the table list and selects the new name. The steps must
 * run in this order: the table has to exist before the connector is attached, and the refresh must
 * finish before the list is rebuilt. Cancelling either dialog ends the method with nothing
 * created.
 */
#region "Imports"

using System;
using System.Diagnostics.CodeAnalysis;
using System.Threading.Tasks;
using System.Windows.Forms;

using DevExpress.XtraBars;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraTreeList;
using DevExpress.XtraTreeList.Columns;
using DevExpress.XtraTreeList.StyleFormatConditions;

using SOLVEREX.Libraries.GenXConnectors;
using SOLVEREX.Libraries.GenXConnectors.UI;
using SOLVEREX.Libraries.GenXToolsCommon.XToolsDataSources;

using Microsoft.Extensions.Logging;

#endregion

namespace GenXPlotUI;

public partial class MainForm
{
	private delegate void AllConnectorsRefreshComplete_Delegate(object sender, AllConnectorsRefreshCompleteEventArgs args);
	private delegate void ConnectorRefreshComplete_Delegate(object sender, ConnectorRefreshCompleteEventArgs args);
	private delegate void ResquestPassword_Delegate(object sender, RequestPasswordEventArgs args);

	#region "Connector Handling"

	private async Task ImportFromConnectorAsync(BaseConnector oConnector)
	{
		string strDataSourceName = "";
		string strErrors = "";
		try
		{
			// The using declaration disposes the properties form when the method exits, whether it
			// returns normally, is cancelled or throws.
			using var oPropertiesForm = await frmConnectorProperties.CreatePropertiesFormAsync(oConnector, "", true, true);
			if (oPropertiesForm.ShowDialog() == DialogResult.OK)
			{
				// Prompt the user for a data source name
				var oInputResult = Melvevan.Libraries.VelviTia.UI.InputBox.Show("Enter a name for the new Data Source", "Data Source Name", oPropertiesForm.ProposedDataSourceName, ValidateDataSourceName);
				if (oInputResult.OK)
				{
					strDataSourceName = oInputResult.Text;

					// This is used to create the new data source
					if (_dataMan.CreateDataTable(strDataSourceName, ref strErrors))
					{
						// Set up our connector
						_dataMan.ConnectDataSource(strDataSourceName, oConnector);

						// Refresh the data source
						await (_dataMan.RefreshDataSourceAsync(strDataSourceName));

						// Refresh tables list
						RefreshTables();

						// Selection is attempted only when the rebuilt list has items, and only
						// with a non-empty name.
						if (kkcboTables.Properties.Items.Count > 0)
						{
							if (!string.IsNullOrEmpty(strDataSourceName))
							{
								kkcboTables.SelectedItem = strDataSourceName;
							}
						}
					}
					else
					{
						// The same error text is both shown to the user and published as an
						// Error-level log event.
						XtraMessageBox.Show("Following errors occured : " + Environment.NewLine + Environment.NewLine + strErrors, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
						Melvevan.Libraries.VelviTia.GenericEventBus.EventBus.Instance.Publish<Melvevan.Libraries.VelviTia.GenericEventBus.LogEvent>(new Melvevan.Libraries.VelviTia.GenericEventBus.LogEvent(LogLevel.Error, strErrors));
					}
				}
			}
		}
		catch (Exception ex)
		{
			// Catches exceptions from the dialogs, creation, connecting or refreshing. If the
			// failure comes after CreateDataTable succeeded, the table already exists.
			Melvevan.Libraries.VelviTia.ApplicationFeedback.ExceptionHelper.HandleError(ex, null, true);
		}
	}

	#endregion
}
