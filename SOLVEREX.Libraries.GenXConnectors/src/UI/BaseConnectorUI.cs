/*
 * Provides the base user control for a connector's settings page. It holds the connector, raises
 * change events for the hosting dialog, and turns connector data into a preview table. Subclasses
 * override BuildConnector, SyncConnectorToUI and SyncUIToConnector. SetConnector pushes connector
 * state into the controls. GetConnector and GeneratePreviewAsync first copy control values back
 * into the connector, so callers always see the latest edits.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Windows.Forms;
using System.Drawing;
using System.Threading.Tasks;

namespace SOLVEREX.Libraries.GenXConnectors.UI
{
    public class BaseConnectorUI : UserControl
    {
        public delegate void PropertiesChangedEventHandler();
        public delegate void DataSourceNameChangedEventHandler(string name);

        protected IDataConnector _connector;

        public event PropertiesChangedEventHandler PropertiesChanged;
        protected void RaisePropertiesChanged() => PropertiesChanged?.Invoke();

        public event DataSourceNameChangedEventHandler DataSourceNameChanged;
        protected void RaiseDataSourceNameChanged(string name) => DataSourceNameChanged?.Invoke(name);

        public BaseConnectorUI()
        {
            InitializeComponent();
        }

        /// <summary>
        /// A null argument falls back to BuildConnector. When that also returns null, as the base
        /// version does, no sync happens and _connector stays null.
        /// </summary>
        public void SetConnector(IDataConnector connector)
        {
            _connector = connector;
            if (_connector == null)
            {
                _connector = BuildConnector();
            }
            if (_connector != null)
            {
                SyncConnectorToUI();
            }
        }

        protected virtual IDataConnector BuildConnector()
        {
            return null;
        }

        protected virtual void SyncConnectorToUI()
        {

        }

        protected virtual void SyncUIToConnector()
        {
        }

        public IDataConnector GetConnector()
        {
            SyncUIToConnector();
            return _connector;
        }

        /// <summary>
        /// The base version always yields false, so a host that gates Finish on it keeps Finish
        /// disabled unless a subclass overrides this.
        /// </summary>
        public virtual async Task<bool> ConfigurationSuccessAsync()
        {
            return await Task.FromResult(false);
        }

        /// <summary>
        /// UI values are synced into the connector first, so the preview reflects unsaved edits.
        /// With no connector the result is an empty table that still gets its name. rowLimit is
        /// passed unchanged to GetData.
        /// </summary>
        public virtual async Task<DataTable> GeneratePreviewAsync(int? rowLimit)
        {
            DataTable dt = new DataTable();
            SyncUIToConnector();

            if (_connector != null)
            {
                var headers = await _connector.GetColumnDefinitionsAsync();
                // Rows are added positionally below, so each row's values must follow the column
                // order from GetColumnDefinitionsAsync.
                var rows = _connector.GetData(rowLimit);

                // Create columns
                foreach (ColumnDefinition header in headers)
                {
                    DataColumn col = dt.Columns.Add(header.ColumnName, header.DataType);
                    col.Caption = header.Caption;
                    col.AllowDBNull = header.AllowNUlls;
                }

                // Add rows
                foreach (var oneRow in rows)
                    dt.Rows.Add(oneRow);
            }

            dt.TableName = "Data Preview";

            return dt;
        }

        private IContainer components;

        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // BaseConnectorUI
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Name = "BaseConnectorUI";
            this.Size = new System.Drawing.Size(677, 380);
            this.ResumeLayout(false);
        }
    }
}
