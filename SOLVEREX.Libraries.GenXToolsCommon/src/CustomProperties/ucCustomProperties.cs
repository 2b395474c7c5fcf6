/*
 * Edits a CustomPropertyCollection in a PropertyGrid. It also offers Delete,
 * Use-this-value-for-all and Delete All actions, plus one button that acts as either Close or
 * Apply. Every edit path ends in ApplyChanges, which passes the whole collection to
 * ApplyChanges_Handler if one is set. The button's text decides its role: in Apply mode it calls
 * ApplyChanges, and otherwise it raises CloseButtonClicked for the host to handle.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Diagnostics;
namespace SOLVEREX.Libraries.GenXToolsCommon.CustomProperties
{
	[DesignerGenerated()]
	public class ucCustomProperties : UserControl
	{
		// UserControl overrides dispose to clean up the component list.
		[DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			try {
				if (disposing && components != null) {
					components.Dispose();
				}
			} finally {
				base.Dispose(disposing);
			}
		}

		// Required by the Windows Form Designer
		private System.ComponentModel.IContainer components;

		internal System.Windows.Forms.Button cmdClearAll;
		internal System.Windows.Forms.PropertyGrid PropertyGrid1;
		internal System.Windows.Forms.Button btnClose;
		internal System.Windows.Forms.ContextMenuStrip cmsValues;
		internal System.Windows.Forms.ToolStripMenuItem DeleteToolStripMenuItem;
		internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator1;
		internal System.Windows.Forms.ToolStripMenuItem UseThisValueForAllItemsToolStripMenuItem;

		// NOTE: The following procedure is required by the Windows Form Designer
		// It can be modified using the Windows Form Designer.  
		// Do not modify it using the code editor.
		[DebuggerStepThrough()]
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ucCustomProperties));
			this.cmdClearAll = new System.Windows.Forms.Button();
			this.cmdClearAll.Click += new System.EventHandler(this.cmdClearAll_Click);
			this.PropertyGrid1 = new System.Windows.Forms.PropertyGrid();
			this.PropertyGrid1.PropertyValueChanged += new System.Windows.Forms.PropertyValueChangedEventHandler(this.PropertyGrid1_PropertyValueChanged);
			this.PropertyGrid1.SelectedGridItemChanged += new System.Windows.Forms.SelectedGridItemChangedEventHandler(this.PropertyGrid1_SelectedGridItemChanged);
			this.cmsValues = new System.Windows.Forms.ContextMenuStrip(this.components);
			this.DeleteToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.DeleteToolStripMenuItem.Click += new System.EventHandler(this.DeleteToolStripMenuItem_Click);
			this.ToolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
			this.UseThisValueForAllItemsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.UseThisValueForAllItemsToolStripMenuItem.Click += new System.EventHandler(this.UseThisValueForAllItemsToolStripMenuItem_Click);
			this.btnClose = new System.Windows.Forms.Button();
			this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
			this.cmsValues.SuspendLayout();
			this.SuspendLayout();
			//
			//cmdClearAll
			//
			this.cmdClearAll.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
			this.cmdClearAll.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this.cmdClearAll.Location = new System.Drawing.Point(3, 443);
			this.cmdClearAll.Name = "cmdClearAll";
			this.cmdClearAll.Size = new System.Drawing.Size(75, 23);
			this.cmdClearAll.TabIndex = 7;
			this.cmdClearAll.Text = "Delete &All";
			//
			//PropertyGrid1
			//
			this.PropertyGrid1.Anchor = ((System.Windows.Forms.AnchorStyles)(((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right))));
			this.PropertyGrid1.ContextMenuStrip = this.cmsValues;
			this.PropertyGrid1.Font = new System.Drawing.Font("Segoe UI", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.PropertyGrid1.HelpVisible = false;
			this.PropertyGrid1.LineColor = System.Drawing.SystemColors.ScrollBar;
			this.PropertyGrid1.Location = new System.Drawing.Point(3, 3);
			this.PropertyGrid1.Name = "PropertyGrid1";
			this.PropertyGrid1.Size = new System.Drawing.Size(271, 434);
			this.PropertyGrid1.TabIndex = 4;
			this.PropertyGrid1.ToolbarVisible = false;
			//
			//cmsValues
			//
			this.cmsValues.Font = new System.Drawing.Font("Segoe UI", 9f);
			this.cmsValues.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.DeleteToolStripMenuItem,
            this.ToolStripSeparator1,
            this.UseThisValueForAllItemsToolStripMenuItem});
			this.cmsValues.Name = "cmsValues";
			this.cmsValues.Size = new System.Drawing.Size(214, 54);
			//
			//DeleteToolStripMenuItem
			//
			this.DeleteToolStripMenuItem.Image = (System.Drawing.Image)resources.GetObject("DeleteToolStripMenuItem.Image");
			this.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem";
			this.DeleteToolStripMenuItem.Size = new System.Drawing.Size(213, 22);
			this.DeleteToolStripMenuItem.Text = "Delete";
			//
			//ToolStripSeparator1
			//
			this.ToolStripSeparator1.Name = "ToolStripSeparator1";
			this.ToolStripSeparator1.Size = new System.Drawing.Size(210, 6);
			//
			//UseThisValueForAllItemsToolStripMenuItem
			//
			this.UseThisValueForAllItemsToolStripMenuItem.Name = "UseThisValueForAllItemsToolStripMenuItem";
			this.UseThisValueForAllItemsToolStripMenuItem.Size = new System.Drawing.Size(213, 22);
			this.UseThisValueForAllItemsToolStripMenuItem.Text = "Use this value for All items";
			//
			//btnClose
			//
			this.btnClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
			this.btnClose.Location = new System.Drawing.Point(199, 443);
			this.btnClose.Name = "btnClose";
			this.btnClose.Size = new System.Drawing.Size(75, 23);
			this.btnClose.TabIndex = 5;
			this.btnClose.Text = "&Close";
			//
			//ucCustomProperties
			//
			this.AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.PropertyGrid1);
			this.Controls.Add(this.cmdClearAll);
			this.Controls.Add(this.btnClose);
			this.Font = new System.Drawing.Font("Segoe UI", 8.25f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.MinimumSize = new System.Drawing.Size(157, 163);
			this.Name = "ucCustomProperties";
			this.Size = new System.Drawing.Size(277, 469);
			this.cmsValues.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		/// <summary>
		/// Starts as an empty collection, so deletes and clears before any assignment act on it
		/// rather than on null.
		/// </summary>
		private CustomPropertyCollection m_oProperties = new CustomPropertyCollection();
		#region "Properties"

		[Browsable(false)]
		public CustomPropertyCollection Properties {
			get { return m_oProperties; }
			set {
				m_oProperties = value;
				PropertyGrid1.SelectedObject = m_oProperties;
				PropertyGrid1.Refresh();
				// Visibility is computed only here, so Delete All and Delete appear only for a
				// collection that is non-null, user-clearable and non-empty at assignment time.
				// They stay as set after later deletes.
				cmdClearAll.Visible = m_oProperties != null && m_oProperties.UserClearable && m_oProperties.Count > 0;
				DeleteToolStripMenuItem.Visible = cmdClearAll.Visible;

			}
		}
		public bool UseApplyButton {
			// The mode is read back from the button text. The designer text "&Close" therefore
			// reads as false, and setting false replaces it with "Close".
			get { return btnClose.Text == "Apply"; }
			set {
				if (value == true) {
					btnClose.Text = "Apply";
				} else {
					btnClose.Text = "Close";
				}
			}
		}
		#endregion


		public ucCustomProperties()
		{
			InitializeComponent();
		}
		#region "Public Events"

		public delegate void CloseButtonClickedEventHandler();
		public event CloseButtonClickedEventHandler CloseButtonClicked;
		#endregion
		#region "Private Subs"
		private void DeleteSelectedItem()
		{
			System.Windows.Forms.GridItem oItem = this.PropertyGrid1.SelectedGridItem;

			if (oItem != null) {
				// The grid label is used as the collection key, so only rows whose label matches a
				// key are removed.
				if (m_oProperties.ContainsKey(oItem.Label)) {
					m_oProperties.Remove(oItem.Label);
					PropertyGrid1.Refresh();
				}
			}
		}

		private void CopySelectedToAll()
		{
			object oValueToCopy = null;

			System.Windows.Forms.GridItem oItem = this.PropertyGrid1.SelectedGridItem;


			if (oItem != null) {
				oValueToCopy = oItem.Value;
				// Every sibling under the selected row's parent receives the value. Passing null
				// as the component relies on each descriptor ignoring it.
				foreach (GridItem oSubItem in oItem.Parent.GridItems) {
					oSubItem.PropertyDescriptor.SetValue(null, oValueToCopy);
				}
			}

			PropertyGrid1.Refresh();
		}

		private void ApplyChanges()
		{
			if (ApplyChanges_Handler != null) {
				ApplyChanges_Handler(m_oProperties);
			}
		}

		#endregion

		#region "Event Handlers"

		public CustomPropertyCollection.PropertiesChanged_Deletegate ApplyChanges_Handler;
		private void btnClose_Click(object sender, EventArgs e)
		{
			// In Apply mode the button only applies and never raises CloseButtonClicked.
			if (UseApplyButton) {
				ApplyChanges();
			} else {
				if ((this.CloseButtonClicked != null))
					CloseButtonClicked();
			}
		}


		private void PropertyGrid1_PropertyValueChanged(System.Object s, PropertyValueChangedEventArgs e)
		{
			// Each value edit is applied immediately in both modes.
			ApplyChanges();
		}

        private void PropertyGrid1_SelectedGridItemChanged(object sender, SelectedGridItemChangedEventArgs e)
        {
            this.DeleteToolStripMenuItem.Enabled = PropertyGrid1.SelectedGridItem != null;
        }

        private void cmdClearAll_Click(System.Object sender, EventArgs e)
		{
			// In either mode the clear is applied: directly here, or through the button click,
			// which in Apply mode calls ApplyChanges.
			if (MsgBoxResult.Yes == Interaction.MsgBox("Are you sure you wish to delete all Properties?", Microsoft.VisualBasic.MsgBoxStyle.YesNo | Microsoft.VisualBasic.MsgBoxStyle.Question, "Confirm")) {
				m_oProperties.Clear();
				PropertyGrid1.Refresh();
				if (!UseApplyButton) {
					ApplyChanges();
				} else {
					btnClose.PerformClick();
				}
			}
		}

		private void UseThisValueForAllItemsToolStripMenuItem_Click(System.Object sender, EventArgs e)
		{
			CopySelectedToAll();
			ApplyChanges();
		}

		private void DeleteToolStripMenuItem_Click(System.Object sender, EventArgs e)
		{
			DeleteSelectedItem();
			ApplyChanges();
		}


		#endregion


	}

}
