/*
 * Wraps a ucCustomProperties in a resizable tool window. Properties and the apply handler pass
 * straight through to the control. When the control raises CloseButtonClicked, the form closes
 * itself. InitializeComponent assigns the _ucProps field directly and hooks the event there, so
 * the ucProps property setter only runs for later replacements.
 */
using DevExpress.XtraEditors;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace SOLVEREX.Libraries.GenXToolsCommon.CustomProperties
{
	public class frmCustomCollection : XtraForm
	{
		private ucCustomProperties _ucProps;

		public frmCustomCollection()
		{
			InitializeComponent();
		}

		//Form overrides dispose to clean up the component list.
		[DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			if (disposing) {
				if ((this.components != null)) {
					this.components.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		//Required by the Windows Form Designer
		private System.ComponentModel.IContainer components;

		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.  
		//Do not modify it using the code editor.
		internal virtual ucCustomProperties ucProps {
			[MethodImpl(MethodImplOptions.Synchronized)]
			get { return _ucProps; }
			[MethodImpl(MethodImplOptions.Synchronized)]
			set {
				// The handler is detached from the outgoing control before the new one is
				// attached, so each control is wired at most once and a replaced control no longer
				// closes this form.
				if (_ucProps != null) {
					_ucProps.CloseButtonClicked -= ucProps_CloseButtonClicked;
				}
				_ucProps = value;
				if (_ucProps != null) {
					_ucProps.CloseButtonClicked += ucProps_CloseButtonClicked;
				}
			}
		}
		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
			this._ucProps = new ucCustomProperties();
			this._ucProps.CloseButtonClicked += new SOLVEREX.Libraries.GenXToolsCommon.CustomProperties.ucCustomProperties.CloseButtonClickedEventHandler(this.ucProps_CloseButtonClicked);
			this.SuspendLayout();
			//
			//_ucProps
			//
			this._ucProps.Dock = System.Windows.Forms.DockStyle.Fill;
			this._ucProps.Font = new System.Drawing.Font("Segoe UI", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this._ucProps.Location = new System.Drawing.Point(0, 0);
			this._ucProps.MinimumSize = new System.Drawing.Size(157, 163);
			this._ucProps.Name = "_ucProps";
			this._ucProps.Properties = null;
			this._ucProps.Size = new System.Drawing.Size(266, 448);
			this._ucProps.TabIndex = 1;
			this._ucProps.UseApplyButton = false;
			//
			//frmCustomCollection
			//
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 14);
			this.ClientSize = new System.Drawing.Size(266, 448);
			this.Controls.Add(this._ucProps);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow;
			this.MaximumSize = new System.Drawing.Size(404, 648);
			this.MinimumSize = new System.Drawing.Size(220, 376);
			this.Name = "frmCustomCollection";
			this.Text = "Properties";
			this.ResumeLayout(false);

		}
		public CustomPropertyCollection Properties {
			// Reads and writes go to the hosted control, whose setter also rebinds the grid.
			get { return ucProps.Properties; }
			set { ucProps.Properties = value; }

		}

		public void SetApplyChangesHandler(CustomPropertyCollection.PropertiesChanged_Deletegate oHandler)
		{
			// The handler is stored on the control, which calls it with the whole collection after
			// each edit or Apply.
			ucProps.ApplyChanges_Handler = oHandler;
		}
		private void ucProps_CloseButtonClicked()
		{
			this.Close();
		}
	}
}
