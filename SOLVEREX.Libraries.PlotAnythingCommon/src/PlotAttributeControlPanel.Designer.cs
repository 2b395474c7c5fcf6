namespace SOLVEREX.Libraries.PlotAnythingCommon
{
    partial class PlotAttributeControlPanel
    {
        private System.ComponentModel.IContainer components;

        internal DevExpress.XtraEditors.GroupControl grpMain;
        internal DevExpress.XtraEditors.DropDownButton ddbAttr;

        [System.Diagnostics.DebuggerNonUserCode]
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

        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent()
        {
            DevExpress.XtraEditors.ButtonsPanelControl.ButtonImageOptions buttonImageOptions1 = new DevExpress.XtraEditors.ButtonsPanelControl.ButtonImageOptions();
            DevExpress.XtraEditors.ButtonsPanelControl.ButtonImageOptions buttonImageOptions2 = new DevExpress.XtraEditors.ButtonsPanelControl.ButtonImageOptions();
            DevExpress.XtraEditors.ButtonsPanelControl.ButtonImageOptions buttonImageOptions3 = new DevExpress.XtraEditors.ButtonsPanelControl.ButtonImageOptions();
            DevExpress.XtraEditors.ButtonsPanelControl.ButtonImageOptions buttonImageOptions4 = new DevExpress.XtraEditors.ButtonsPanelControl.ButtonImageOptions();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PlotAttributeControlPanel));
            this.grpMain = new DevExpress.XtraEditors.GroupControl();
            this.ddbAttr = new DevExpress.XtraEditors.DropDownButton();
            ((System.ComponentModel.ISupportInitialize)(this.grpMain)).BeginInit();
            this.grpMain.SuspendLayout();
            this.SuspendLayout();
            // 
            // grpMain
            // 
            this.grpMain.AllowDrop = true;
            this.grpMain.CaptionImageOptions.SvgImageSize = new System.Drawing.Size(16, 16);
            this.grpMain.Controls.Add(this.ddbAttr);
            buttonImageOptions1.SvgImage = ((DevExpress.Utils.Svg.SvgImage)(resources.GetObject("ButtonImageOptions1.SvgImage")));
            buttonImageOptions1.SvgImageSize = new System.Drawing.Size(16, 16);
            buttonImageOptions2.SvgImage = ((DevExpress.Utils.Svg.SvgImage)(resources.GetObject("ButtonImageOptions2.SvgImage")));
            buttonImageOptions2.SvgImageSize = new System.Drawing.Size(16, 16);
            buttonImageOptions3.SvgImage = ((DevExpress.Utils.Svg.SvgImage)(resources.GetObject("ButtonImageOptions3.SvgImage")));
            buttonImageOptions3.SvgImageSize = new System.Drawing.Size(16, 16);
            buttonImageOptions4.SvgImage = ((DevExpress.Utils.Svg.SvgImage)(resources.GetObject("ButtonImageOptions4.SvgImage")));
            buttonImageOptions4.SvgImageSize = new System.Drawing.Size(16, 16);
            this.grpMain.CustomHeaderButtons.AddRange(new DevExpress.XtraEditors.ButtonPanel.IBaseButton[] {
                new DevExpress.XtraEditors.ButtonsPanelControl.GroupBoxButton("Button", false, buttonImageOptions1, DevExpress.XtraBars.Docking2010.ButtonStyle.CheckButton, "Toggle filtering On/Off", -1, true, null, true, false, true, TOGGLE_FILTER, -1),
                new DevExpress.XtraEditors.ButtonsPanelControl.GroupBoxButton("Button", false, buttonImageOptions2, DevExpress.XtraBars.Docking2010.ButtonStyle.PushButton, "Edit the current Filter", -1, true, null, true, false, true, EDIT_FILTER, -1),
                new DevExpress.XtraEditors.ButtonsPanelControl.GroupBoxButton("Button", false, buttonImageOptions3, DevExpress.XtraBars.Docking2010.ButtonStyle.PushButton, "Clears the current Filter", -1, true, null, true, false, true, CLEAR_FILTER, -1),
                new DevExpress.XtraEditors.ButtonsPanelControl.GroupBoxButton("Button", false, buttonImageOptions4, DevExpress.XtraBars.Docking2010.ButtonStyle.PushButton, "Remove this Attribute", -1, true, null, true, false, true, REMOVE_ATTR, -1)});
            this.grpMain.CustomHeaderButtonsLocation = DevExpress.Utils.GroupElementLocation.AfterText;
            this.grpMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grpMain.Location = new System.Drawing.Point(0, 0);
            this.grpMain.Name = "grpMain";
            this.grpMain.Size = new System.Drawing.Size(200, 55);
            this.grpMain.TabIndex = 0;
            this.grpMain.Text = "ATTR NAME";
            this.grpMain.DragDrop += new System.Windows.Forms.DragEventHandler(this.grpMain_DragDrop);
            this.grpMain.DragOver += new System.Windows.Forms.DragEventHandler(this.grpMain_DragOver);
            this.grpMain.CustomButtonClick += new DevExpress.XtraBars.Docking2010.BaseButtonEventHandler(this.grpMain_CustomButtonClick);
            this.grpMain.CustomButtonChecked += new DevExpress.XtraBars.Docking2010.BaseButtonEventHandler(this.grpMain_CustomButtonClick);
            this.grpMain.CustomButtonUnchecked += new DevExpress.XtraBars.Docking2010.BaseButtonEventHandler(this.grpMain_CustomButtonClick);
            // 
            // ddbAttr
            // 
            this.ddbAttr.AllowDrop = true;
            this.ddbAttr.Dock = System.Windows.Forms.DockStyle.Fill;
            this.ddbAttr.DropDownArrowStyle = DevExpress.XtraEditors.DropDownArrowStyle.Show;
            this.ddbAttr.ImageOptions.SvgImage = ((DevExpress.Utils.Svg.SvgImage)(resources.GetObject("ddbAttr.ImageOptions.SvgImage")));
            this.ddbAttr.ImageOptions.SvgImageSize = new System.Drawing.Size(16, 16);
            this.ddbAttr.Location = new System.Drawing.Point(2, 29);
            this.ddbAttr.Name = "ddbAttr";
            this.ddbAttr.PaintStyle = DevExpress.XtraEditors.Controls.PaintStyles.Light;
            this.ddbAttr.Size = new System.Drawing.Size(196, 24);
            this.ddbAttr.TabIndex = 0;
            this.ddbAttr.Text = ">> Drag Attributes here <<";
            this.ddbAttr.DragDrop += new System.Windows.Forms.DragEventHandler(this.grpMain_DragDrop);
            this.ddbAttr.DragOver += new System.Windows.Forms.DragEventHandler(this.grpMain_DragOver);
            // 
            // PlotAttributeControlPanel
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.grpMain);
            this.MaximumSize = new System.Drawing.Size(900, 55);
            this.MinimumSize = new System.Drawing.Size(70, 55);
            this.Name = "PlotAttributeControlPanel";
            this.Size = new System.Drawing.Size(200, 55);
            ((System.ComponentModel.ISupportInitialize)(this.grpMain)).EndInit();
            this.grpMain.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
