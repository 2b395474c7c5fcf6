using DevExpress.XtraEditors;
using System.Windows.Forms;
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Linq;

namespace SOLVEREX.Libraries.GenXToolsCommon {
    [Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public class ucTemplates : UserControl
    {
        public delegate void RestoreTemplateEventHandler(XToolsTemplates.cTemplate oTemplate);
        public event RestoreTemplateEventHandler RestoreTemplate;

        private bool _groupOnlyMode = false;
        private XToolsTemplates.TemplateManagerBase _templateMan;
        private XToolsDataSources.DataSourceManager _dataMan;
        private bool _readOnly = false;
        private System.Drawing.Font _fntBold;
        private System.Drawing.Pen _penFocused;
        private System.Drawing.SolidBrush _brSelectedText, _brText, _brSelected;

        private IContainer components;
        internal ImageList il32;
        internal SplitContainer scMain;
        internal Panel pnlBOttom;
        internal TextBox txtDescr;
        internal PictureBox picShot;
        internal DevExpress.XtraBars.BarManager bmMain;
        internal DevExpress.XtraBars.Bar barFavs;
        internal DevExpress.XtraBars.BarButtonItem bbiRestore;
        internal DevExpress.XtraBars.BarButtonItem bbiDelete;
        internal DevExpress.XtraBars.BarButtonItem bbiRefresh;
        internal DevExpress.XtraBars.BarButtonItem bbiProperties;
        internal DevExpress.XtraBars.BarButtonItem bbiExport;
        internal DevExpress.XtraBars.BarButtonItem bbiImport;
        internal DevExpress.XtraBars.BarDockControl barDockControlTop;
        internal DevExpress.XtraBars.BarDockControl barDockControlBottom;
        internal DevExpress.XtraBars.BarDockControl barDockControlLeft;
        internal DevExpress.XtraBars.BarDockControl barDockControlRight;
        internal DevExpress.XtraBars.PopupMenu pmFavs;
        internal GroupControl gbDescription;
        internal DevExpress.XtraBars.BarCheckItem bciDescr;
        private DevExpress.XtraTreeList.TreeList tlvTemplates;

        public void InitializeTemplates(XToolsDataSources.DataSourceManager oDataMan, XToolsTemplates.TemplateManagerBase.TemplatesChangedEventHandler changeHandler) {
            tlvTemplates.ForceInitialize();
            tlvTemplates.Appearance.FocusedCell.BackColor = SystemColors.Highlight;
            tlvTemplates.Appearance.FocusedCell.ForeColor = SystemColors.HighlightText;
            tlvTemplates.OptionsBehavior.Editable = false;
            tlvTemplates.ViewStyle = DevExpress.XtraTreeList.TreeListViewStyle.TreeList;
            var col = tlvTemplates.Columns.Add();
            col.FieldName = "Name";
            col.Caption = "Name";
            col.VisibleIndex = 0;

            _templateMan = oDataMan.TemplateManager;
            _templateMan.TemplatesChanged += changeHandler;
            _dataMan = oDataMan;
        }

        public void RefreshTemplates()
        {
            string oldSelectedGroup = null;
            DevExpress.XtraTreeList.Nodes.TreeListNode nodeToSelect = null;

            try {
                if (_templateMan == null) throw new Exception("Programmer Error : The TemplateManager is not set");

                oldSelectedGroup = (string)tlvTemplates.FocusedNode?.GetValue("Name");

                var imgList = il32.Images.Cast<Image>().Take(3).ToList();
                il32.Images.Clear();

                tlvTemplates.ClearNodes();
                tlvTemplates.BeginUnboundLoad();
                var ofavs = _templateMan.Templates();
                var groups = ofavs.Select(x => x.GroupName).Distinct().ToList();
                foreach (var group in groups)
                {
                    var nd = tlvTemplates.AppendNode(new object[] { group }, null);
                    nd.ImageIndex = 0;
                    nd.SelectImageIndex = 0;
                    nd.Tag = group;
                    if (group.Equals(oldSelectedGroup))
                        nodeToSelect = nd;
                    var fs = ofavs.Where(x => x.GroupName == group).OrderBy(x => x.TemplateName).ToList();
                    foreach (var f in fs)
                    {
                        // Fix for old templates lacking a screenshot - add a default screenshot:
                        var ss = f.ScreenShot != null ? f.ScreenShot : (Bitmap)imgList[1].Clone();
                        imgList.Add(ss);
                        int iss = _dataMan.ContainsDataTable(f.DataSourceName) ? imgList.Count - 1 : 2;
                        var n2 = tlvTemplates.AppendNode(new object[] { f.TemplateName }, nd);
                        n2.ImageIndex = iss;
                        n2.SelectImageIndex = iss;
                        n2.Tag = f;
                        if (f.TemplateName.Equals(oldSelectedGroup))
                            nodeToSelect = n2;
                    }
                }

                il32.Images.AddRange(imgList.ToArray());

                SetUIState();
                ShowDescription(tlvTemplates.FocusedNode);
            }
            catch (Exception ex) {
                Melvevan.Libraries.VelviTia.ApplicationFeedback.ExceptionHelper.HandleError(ex, null, true);
            }
            finally {
                tlvTemplates.EndUnboundLoad();
                tlvTemplates.ExpandAll();
                tlvTemplates.FocusedNode = nodeToSelect;
            }
        }
        private void tlvTemplates_AfterFocusNode(object sender, DevExpress.XtraTreeList.NodeEventArgs e) {
            SetUIState();
            ShowDescription(e.Node);
        }

        private void SetUIState()
        {
            var nd = tlvTemplates.FocusedNode;

            bbiProperties.Enabled = false;
            bbiRestore.Enabled = false;

            bbiDelete.Enabled = nd != null && !_readOnly;
            
            bbiExport.Enabled = nd?.Tag is XToolsTemplates.cTemplate;
            bbiImport.Enabled = !_readOnly;
            bbiRefresh.Enabled = true;

            if (nd != null && nd.Nodes.Count == 0)
            {
                bbiProperties.Enabled = !_readOnly;
                bbiRestore.Enabled = true;

                bbiDelete.Enabled = !_readOnly;

                bbiImport.Enabled = !_readOnly;
            }
        }

        private void tlvTemplates_KeyUp(object sender, System.Windows.Forms.KeyEventArgs e) {
            var nd = tlvTemplates.FocusedNode;
            if (nd != null && nd.Nodes.Count == 0 && !_readOnly) {
                if (e.KeyCode == Keys.Delete)
                    DeleteTemplates(nd);
            }
        }

        private void tlvTemplates_MouseDoubleClick(object sender, MouseEventArgs e) {
            RestoreTemplateFromNode(tlvTemplates.FocusedNode);
        }

        private void ShowDescription(DevExpress.XtraTreeList.Nodes.TreeListNode node)
        {
            txtDescr.Text = "";
            picShot.Image = null;
            gbDescription.Text = "";

            if (node != null)
            {
                XToolsTemplates.cTemplate fav = node.Tag as XToolsTemplates.cTemplate;
                if (fav != null)
                {
                    if (string.IsNullOrEmpty(fav.LongDescription))
                    {
                        if (string.IsNullOrEmpty(fav.ShortDescription))
                        {
                            txtDescr.Text = "No Description is Available";
                        }
                        else
                        {
                            txtDescr.Text = fav.ShortDescription;
                        }
                    }
                    else
                    {
                        txtDescr.Text = fav.LongDescription;
                    }

                    gbDescription.Text = fav.TemplateName;
                    picShot.Image = (Image)fav.ScreenShot;
                }
                else
                {
                    gbDescription.Text = node.Tag as string;
                    txtDescr.Text = string.Format("Contains {0} items.", node.Nodes.Count);
                    picShot.Image = il32.Images[0];
                }
            }

            // brute force but cheap
            picShot.Visible = picShot.Image != null;
        }

        private void RestoreTemplateFromNode(DevExpress.XtraTreeList.Nodes.TreeListNode ndSelNode)
        {
            if (ndSelNode != null)
            {
                XToolsTemplates.cTemplate fav = ndSelNode.Tag as XToolsTemplates.cTemplate;
                if (fav != null)
                {
                    // Assign the tag
                    fav = (XToolsTemplates.cTemplate)ndSelNode.Tag;
                    RestoreTemplate?.Invoke(fav);
                }
            }
        }

        private void DeleteTemplates(DevExpress.XtraTreeList.Nodes.TreeListNode node) {
            try {
                if (_templateMan == null) throw new Exception("Programmer Error : The TemplateManager is not set");

                if (node != null) {
                    if (node.Nodes.Count > 0) {
                        var l = XtraMessageBox.Show(string.Format("Are you sure you want to delete the selected Group and {0} Templates?", node.Nodes.Count), "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question);
                        if (l == DialogResult.Yes) {
                            foreach (DevExpress.XtraTreeList.Nodes.TreeListNode n in node.Nodes) {
                                var fav = (XToolsTemplates.cTemplate)n.Tag;
                                _templateMan.DeleteTemplate(fav);
                            }
                        }
                    }
                    else {
                        var fav = (XToolsTemplates.cTemplate)node.Tag;
                        var l = XtraMessageBox.Show("Are you sure you want to delete the selected Templates?", "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question);
                        if (l == DialogResult.Yes) {
                            _templateMan.DeleteTemplate(fav);
                        }
                    }

                    RefreshTemplates();
                }
            }
            catch (Exception ex) {
                Melvevan.Libraries.VelviTia.ApplicationFeedback.ExceptionHelper.HandleError(ex, null, true);
            }
        }

        public bool IsReadOnly {
            set {
                _readOnly = value;
                SetUIState();
            }
        }
        private void bbiRestore_ItemClick(object sender, DevExpress.XtraBars.ItemClickEventArgs e) {
            RestoreTemplateFromNode(tlvTemplates.FocusedNode);
        }

        private void bbiDelete_ItemClick(object sender, DevExpress.XtraBars.ItemClickEventArgs e) {
            DeleteTemplates(tlvTemplates.FocusedNode);
        }


        private void bbiProperties_ItemClick(object sender, DevExpress.XtraBars.ItemClickEventArgs e) {
            using (var fm = new frmNewFav()) {

            ArrayList favGroups = new ArrayList();
            string id;
            XToolsTemplates.cTemplate fav;

            if (_templateMan == null) throw new Exception("Programmer Error : The TemplateManager is not set");
            fav = (XToolsTemplates.cTemplate)tlvTemplates.FocusedNode.Tag;

            favGroups = _templateMan.GetGroupsList();
            fm.FavoriteGroups = favGroups;
            id = fav.TemplateName;
            fm.FavoriteGroupName = fav.GroupName;
            fm.FavoriteName = fav.TemplateName;
            fm.ShortDescription = fav.ShortDescription;
            fm.LongDescription = fav.LongDescription;

            if (fm.ShowDialog() == DialogResult.OK)
            {
                fav.GroupName = fm.FavoriteGroupName;
                fav.TemplateName = fm.FavoriteName;
                fav.ShortDescription = fm.ShortDescription;
                fav.LongDescription = fm.LongDescription;
                _templateMan.UpdateTemplate(id, fav);
            }
            }
        }

        private void bciDescr_CheckedChanged(object sender, DevExpress.XtraBars.ItemClickEventArgs e) {
            scMain.Panel2Collapsed = !bciDescr.Checked;
        }
        public bool GroupOnlyMode {
            get {
                return _groupOnlyMode;
            }
            set {
                _groupOnlyMode = value;
            }
        }

        private void bbiRefresh_ItemClick(object sender, DevExpress.XtraBars.ItemClickEventArgs e) {
            RefreshTemplates();
        }

        public ucTemplates() {
            InitializeComponent();
            scMain.Panel2Collapsed = !bciDescr.Checked;

            _fntBold = new Font(Font, FontStyle.Bold);
            _penFocused = new Pen(Color.Black);
            _brSelected = new SolidBrush(SystemColors.Highlight);
            _brSelectedText = new SolidBrush(SystemColors.HighlightText);
            _brText = new SolidBrush(SystemColors.ControlText);
        }

        private void ucTemplates_Disposed(object sender, System.EventArgs e) {
            _penFocused.Dispose();
            _brSelectedText.Dispose();
            _fntBold.Dispose();
            _brSelected.Dispose();
            _brText.Dispose();
        }

        private void bbiExport_ItemClick(object sender, DevExpress.XtraBars.ItemClickEventArgs e) {
            var sdlg = new SaveFileDialog();
            XToolsTemplates.cTemplate fav;
            System.IO.StreamWriter fOut = null;

            if (_templateMan == null) throw new Exception("Programmer Error : The TemplateManager is not set");

            try {
                fav = tlvTemplates.FocusedNode.Tag as XToolsTemplates.cTemplate;

                if (fav != null && !string.IsNullOrEmpty(fav.PluginId)) {
                    sdlg.Filter = "KDAS Template (*.xpp)|*.xpp|All files (*.*)|*.* ";
                    sdlg.DefaultExt = "xpp";
                    sdlg.Title = "Choose a filename for the Exported Template";
                    sdlg.FileName = fav.TemplateName;

                    if (sdlg.ShowDialog() == DialogResult.OK) {
                        string json = Newtonsoft.Json.JsonConvert.SerializeObject(fav, Newtonsoft.Json.Formatting.Indented);
                        System.IO.File.WriteAllText(sdlg.FileName, json);
                    }
                }
            }
            catch (Exception ex) {
                Melvevan.Libraries.VelviTia.ApplicationFeedback.ExceptionHelper.HandleError(ex, null, true);
            }
            finally {
                if (fOut != null)
                    fOut.Close();
            }
        }

        private void bbiImport_ItemClick(object sender, DevExpress.XtraBars.ItemClickEventArgs e) {
            var odlg = new OpenFileDialog();

            if (_templateMan == null) throw new Exception("Programmer Error : The TemplateManager is not set");

            try {
                odlg.Filter = "KDAS Template (*.xpp)|*.xpp|All files (*.*)|*.* ";
                odlg.Title = "Choose a Template file to Import";
                if (odlg.ShowDialog() == DialogResult.OK) {
                    string json = System.IO.File.ReadAllText(odlg.FileName);
                    XToolsTemplates.cTemplate tFav = Newtonsoft.Json.JsonConvert.DeserializeObject<XToolsTemplates.cTemplate>(json);
                    _templateMan.ImportTemplate(tFav);
                }
            }
            catch (Exception ex) {
                Melvevan.Libraries.VelviTia.ApplicationFeedback.ExceptionHelper.HandleError(ex, null, true);
            }
            finally {
            }
        }

        // The Textbox shows the description of the selected node, we don't want the user typing in it.
        private void txtDescr_TextChanged(object sender, EventArgs e) {
        }

        private void tvTemplates_ItemDrag(object sender, System.Windows.Forms.ItemDragEventArgs e) {
            TreeNode tn = (TreeNode)e.Item;
            DoDragDrop(tn.Tag, DragDropEffects.Copy);
        }

        [System.Diagnostics.DebuggerNonUserCode]
        protected override void Dispose(bool disposing) {
            if (disposing && components != null) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        [System.Diagnostics.DebuggerStepThrough]
        private void InitializeComponent() {
            components = new Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(ucTemplates));
            il32 = new ImageList(components);
            scMain = new SplitContainer();
            tlvTemplates = new DevExpress.XtraTreeList.TreeList();
            bmMain = new DevExpress.XtraBars.BarManager(components);
            pmFavs = new DevExpress.XtraBars.PopupMenu(components);
            bbiRestore = new DevExpress.XtraBars.BarButtonItem();
            bbiProperties = new DevExpress.XtraBars.BarButtonItem();
            bbiImport = new DevExpress.XtraBars.BarButtonItem();
            bbiExport = new DevExpress.XtraBars.BarButtonItem();
            bbiDelete = new DevExpress.XtraBars.BarButtonItem();
            barFavs = new DevExpress.XtraBars.Bar();
            bbiRefresh = new DevExpress.XtraBars.BarButtonItem();
            bciDescr = new DevExpress.XtraBars.BarCheckItem();
            barDockControlTop = new DevExpress.XtraBars.BarDockControl();
            barDockControlBottom = new DevExpress.XtraBars.BarDockControl();
            barDockControlLeft = new DevExpress.XtraBars.BarDockControl();
            barDockControlRight = new DevExpress.XtraBars.BarDockControl();
            pnlBOttom = new Panel();
            gbDescription = new GroupControl();
            txtDescr = new TextBox();
            picShot = new PictureBox();
            ((ISupportInitialize)scMain).BeginInit();
            scMain.Panel1.SuspendLayout();
            scMain.Panel2.SuspendLayout();
            scMain.SuspendLayout();
            ((ISupportInitialize)tlvTemplates).BeginInit();
            ((ISupportInitialize)bmMain).BeginInit();
            ((ISupportInitialize)pmFavs).BeginInit();
            pnlBOttom.SuspendLayout();
            ((ISupportInitialize)gbDescription).BeginInit();
            gbDescription.SuspendLayout();
            ((ISupportInitialize)picShot).BeginInit();
            SuspendLayout();
            // 
            // il32
            // 
            il32.ImageStream = (ImageListStreamer)resources.GetObject("il32.ImageStream");
            il32.TransparentColor = Color.Transparent;
            il32.Images.SetKeyName(0, "icons8-favorite-folder-32.png");
            il32.Images.SetKeyName(1, "icons8-star-filled-32.png");
            il32.Images.SetKeyName(2, "icons8-warning-32.png");
            // 
            // scMain
            // 
            scMain.Dock = DockStyle.Fill;
            scMain.FixedPanel = FixedPanel.Panel2;
            scMain.Location = new Point(0, 24);
            scMain.Name = "scMain";
            scMain.Orientation = Orientation.Horizontal;
            scMain.Panel1.Controls.Add(tlvTemplates);
            scMain.Panel2.Controls.Add(pnlBOttom);
            scMain.Size = new Size(371, 352);
            scMain.SplitterDistance = 249;
            scMain.SplitterWidth = 3;
            scMain.TabIndex = 13;
            // 
            // tlvTemplates
            // 
            tlvTemplates.Dock = DockStyle.Fill;
            tlvTemplates.Location = new Point(0, 0);
            tlvTemplates.MenuManager = bmMain;
            tlvTemplates.Name = "tlvTemplates";
            tlvTemplates.OptionsBehavior.Editable = false;
            tlvTemplates.SelectImageList = il32;
            tlvTemplates.Size = new Size(371, 249);
            tlvTemplates.TabIndex = 8;
            tlvTemplates.ViewStyle = DevExpress.XtraTreeList.TreeListViewStyle.TreeList;
            tlvTemplates.AfterFocusNode += new DevExpress.XtraTreeList.NodeEventHandler(tlvTemplates_AfterFocusNode);
            tlvTemplates.KeyUp += new KeyEventHandler(tlvTemplates_KeyUp);
            tlvTemplates.MouseDoubleClick += new MouseEventHandler(tlvTemplates_MouseDoubleClick);
            // 
            // bmMain
            // 
            bmMain.AllowCustomization = false;
            bmMain.AllowMoveBarOnToolbar = false;
            bmMain.AllowQuickCustomization = false;
            bmMain.AllowShowToolbarsPopup = false;
            bmMain.Bars.AddRange(new DevExpress.XtraBars.Bar[] { barFavs });
            bmMain.DockControls.Add(barDockControlTop);
            bmMain.DockControls.Add(barDockControlBottom);
            bmMain.DockControls.Add(barDockControlLeft);
            bmMain.DockControls.Add(barDockControlRight);
            bmMain.Form = this;
            bmMain.Items.AddRange(new DevExpress.XtraBars.BarItem[] { bbiRestore, bbiDelete, bbiRefresh, bbiProperties, bbiExport, bbiImport, bciDescr });
            bmMain.MaxItemId = 9;
            // 
            // pmFavs
            // 
            pmFavs.LinksPersistInfo.AddRange(new DevExpress.XtraBars.LinkPersistInfo[] {
                new DevExpress.XtraBars.LinkPersistInfo(bbiRestore),
                new DevExpress.XtraBars.LinkPersistInfo(bbiProperties),
                new DevExpress.XtraBars.LinkPersistInfo(bbiImport, true),
                new DevExpress.XtraBars.LinkPersistInfo(bbiExport),
                new DevExpress.XtraBars.LinkPersistInfo(bbiDelete, true) });
            pmFavs.Manager = bmMain;
            pmFavs.Name = "pmFavs";
            // 
            // bbiRestore
            // 
            bbiRestore.AccessibleName = "tsbRestore";
            bbiRestore.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left;
            bbiRestore.Caption = "Restore";
            bbiRestore.Enabled = false;
            bbiRestore.Hint = "Restores the selected Template";
            bbiRestore.Id = 0;
            bbiRestore.ImageOptions.Image = (Image)resources.GetObject("bbiRestore.ImageOptions.Image");
            bbiRestore.Name = "bbiRestore";
            bbiRestore.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiRestore_ItemClick);
            // 
            // bbiProperties
            // 
            bbiProperties.AccessibleName = "tsbProperties";
            bbiProperties.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left;
            bbiProperties.Caption = "Properties";
            bbiProperties.Enabled = false;
            bbiProperties.Hint = "Edit Template Properties";
            bbiProperties.Id = 3;
            bbiProperties.ImageOptions.Image = (Image)resources.GetObject("bbiProperties.ImageOptions.Image");
            bbiProperties.Name = "bbiProperties";
            bbiProperties.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiProperties_ItemClick);
            // 
            // bbiImport
            // 
            bbiImport.AccessibleName = "tsbImport";
            bbiImport.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left;
            bbiImport.Caption = "Import Template";
            bbiImport.Hint = "Import a Template";
            bbiImport.Id = 6;
            bbiImport.ImageOptions.Image = (Image)resources.GetObject("bbiImport.ImageOptions.Image");
            bbiImport.Name = "bbiImport";
            bbiImport.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiImport_ItemClick);
            // 
            // bbiExport
            // 
            bbiExport.AccessibleName = "tsbExport";
            bbiExport.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left;
            bbiExport.Caption = "Export Template";
            bbiExport.Hint = "Export a Template";
            bbiExport.Id = 5;
            bbiExport.ImageOptions.Image = (Image)resources.GetObject("bbiExport.ImageOptions.Image");
            bbiExport.Name = "bbiExport";
            bbiExport.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiExport_ItemClick);
            // 
            // bbiDelete
            // 
            bbiDelete.AccessibleName = "tsbDelete";
            bbiDelete.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left;
            bbiDelete.Caption = "Delete";
            bbiDelete.Enabled = false;
            bbiDelete.Hint = "Delete the selected Tempates";
            bbiDelete.Id = 1;
            bbiDelete.ImageOptions.Image = (Image)resources.GetObject("bbiDelete.ImageOptions.Image");
            bbiDelete.Name = "bbiDelete";
            bbiDelete.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiDelete_ItemClick);
            // 
            // barFavs
            // 
            barFavs.BarItemHorzIndent = 3;
            barFavs.BarName = "Custom 2";
            barFavs.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Top;
            barFavs.DockCol = 0;
            barFavs.DockRow = 0;
            barFavs.DockStyle = DevExpress.XtraBars.BarDockStyle.Top;
            barFavs.LinksPersistInfo.AddRange(new DevExpress.XtraBars.LinkPersistInfo[] {
                new DevExpress.XtraBars.LinkPersistInfo(bbiRestore),
                new DevExpress.XtraBars.LinkPersistInfo(bbiDelete, true),
                new DevExpress.XtraBars.LinkPersistInfo(bbiRefresh, true),
                new DevExpress.XtraBars.LinkPersistInfo(bbiProperties),
                new DevExpress.XtraBars.LinkPersistInfo(bciDescr, true),
                new DevExpress.XtraBars.LinkPersistInfo(bbiExport, true),
                new DevExpress.XtraBars.LinkPersistInfo(bbiImport) });
            barFavs.OptionsBar.DrawDragBorder = false;
            barFavs.OptionsBar.UseWholeRow = true;
            barFavs.Text = "Custom 2";
            // 
            // bbiRefresh
            // 
            bbiRefresh.AccessibleName = "tsbRefresh";
            bbiRefresh.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Left;
            bbiRefresh.Caption = "Refresh";
            bbiRefresh.Hint = "Refresh";
            bbiRefresh.Id = 2;
            bbiRefresh.ImageOptions.SvgImage = (DevExpress.Utils.Svg.SvgImage)resources.GetObject("bbiRefresh.ImageOptions.SvgImage");
            bbiRefresh.Name = "bbiRefresh";
            bbiRefresh.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(bbiRefresh_ItemClick);
            // 
            // bciDescr
            // 
            bciDescr.AccessibleDescription = "description";
            bciDescr.Caption = "Description";
            bciDescr.Id = 8;
            bciDescr.ImageOptions.Image = (Image)resources.GetObject("bciDescr.ImageOptions.Image");
            bciDescr.Name = "bciDescr";
            bciDescr.CheckedChanged += new DevExpress.XtraBars.ItemClickEventHandler(bciDescr_CheckedChanged);
            // 
            // barDockControlTop
            // 
            barDockControlTop.CausesValidation = false;
            barDockControlTop.Dock = DockStyle.Top;
            barDockControlTop.Location = new Point(0, 0);
            barDockControlTop.Manager = bmMain;
            barDockControlTop.Size = new Size(371, 24);
            // 
            // barDockControlBottom
            // 
            barDockControlBottom.CausesValidation = false;
            barDockControlBottom.Dock = DockStyle.Bottom;
            barDockControlBottom.Location = new Point(0, 376);
            barDockControlBottom.Manager = bmMain;
            barDockControlBottom.Size = new Size(371, 0);
            // 
            // barDockControlLeft
            // 
            barDockControlLeft.CausesValidation = false;
            barDockControlLeft.Dock = DockStyle.Left;
            barDockControlLeft.Location = new Point(0, 24);
            barDockControlLeft.Manager = bmMain;
            barDockControlLeft.Size = new Size(0, 352);
            // 
            // barDockControlRight
            // 
            barDockControlRight.CausesValidation = false;
            barDockControlRight.Dock = DockStyle.Right;
            barDockControlRight.Location = new Point(371, 24);
            barDockControlRight.Manager = bmMain;
            barDockControlRight.Size = new Size(0, 352);
            // 
            // pnlBOttom
            // 
            pnlBOttom.BorderStyle = BorderStyle.FixedSingle;
            pnlBOttom.Controls.Add(gbDescription);
            pnlBOttom.Dock = DockStyle.Fill;
            pnlBOttom.Location = new Point(0, 0);
            pnlBOttom.Name = "pnlBOttom";
            pnlBOttom.Size = new Size(371, 100);
            pnlBOttom.TabIndex = 0;
            // 
            // gbDescription
            // 
            gbDescription.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            gbDescription.Controls.Add(txtDescr);
            gbDescription.Controls.Add(picShot);
            gbDescription.Dock = DockStyle.Fill;
            gbDescription.Location = new Point(0, 0);
            gbDescription.Name = "gbDescription";
            gbDescription.Size = new Size(369, 98);
            gbDescription.TabIndex = 28;
            gbDescription.Text = "Description";
            // 
            // txtDescr
            // 
            txtDescr.BackColor = SystemColors.Window;
            txtDescr.BorderStyle = BorderStyle.None;
            txtDescr.Dock = DockStyle.Fill;
            txtDescr.Location = new Point(117, 0);
            txtDescr.Multiline = true;
            txtDescr.Name = "txtDescr";
            txtDescr.ReadOnly = true;
            txtDescr.ScrollBars = ScrollBars.Vertical;
            txtDescr.Size = new Size(252, 98);
            txtDescr.TabIndex = 27;
            txtDescr.TextChanged += new EventHandler(txtDescr_TextChanged);
            // 
            // picShot
            // 
            picShot.BackColor = Color.White;
            picShot.Dock = DockStyle.Left;
            picShot.Location = new Point(0, 0);
            picShot.Name = "picShot";
            picShot.Padding = new Padding(0, 0, 5, 0);
            picShot.Size = new Size(117, 98);
            picShot.SizeMode = PictureBoxSizeMode.AutoSize;
            picShot.TabIndex = 25;
            picShot.TabStop = false;
            // 
            // ucTemplates
            // 
            AutoScaleDimensions = new SizeF(6f, 13f);
            AutoScaleMode = AutoScaleMode.Font;
            Controls.Add(scMain);
            Controls.Add(barDockControlLeft);
            Controls.Add(barDockControlRight);
            Controls.Add(barDockControlBottom);
            Controls.Add(barDockControlTop);
            Font = new Font("Segoe UI", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
            Name = "ucTemplates";
            Size = new Size(371, 376);
            Disposed += new EventHandler(ucTemplates_Disposed);
            scMain.Panel1.ResumeLayout(false);
            scMain.Panel2.ResumeLayout(false);
            ((ISupportInitialize)scMain).EndInit();
            scMain.ResumeLayout(false);
            ((ISupportInitialize)tlvTemplates).EndInit();
            ((ISupportInitialize)bmMain).EndInit();
            ((ISupportInitialize)pmFavs).EndInit();
            pnlBOttom.ResumeLayout(false);
            ((ISupportInitialize)gbDescription).EndInit();
            gbDescription.ResumeLayout(false);
            gbDescription.PerformLayout();
            ((ISupportInitialize)picShot).EndInit();
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
