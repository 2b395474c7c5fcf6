/*
 * Applies one fixed look and behaviour to a property grid and replaces its type-to-editor mapping
 * with three entries: colour pickers for Color and Color?, and a check box for bool.
 */
using System;

using DevExpress.XtraVerticalGrid;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraVerticalGrid.ViewInfo;
using DevExpress.XtraVerticalGrid.Rows;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;
using System.Drawing;

namespace SOLVEREX.Controls.DevExpressExtensions.PropertyGrid
{
    public static class PropertyGridExtensions
    {


        /// <summary>
        /// Applies the default options to the property grid - or as near as we make do as a string of defaults
        /// </summary>
        /// <param name="pg"></param>
        public static void ApplyDefaultOptions(this PropertyGridControl pg)
        {

            pg.LayoutStyle = LayoutViewStyle.SingleRecordView;
            // Editors open on a single click on a cell.
            pg.OptionsBehavior.EditorShowMode = DevExpress.Utils.EditorShowMode.Click;
            // Read-only rows are drawn with their own appearance.
            pg.OptionsView.AllowReadOnlyRowAppearance = DevExpress.Utils.DefaultBoolean.True;
            pg.OptionsView.EditorAlignment = EditorAlignment.EditorToRight;
            pg.OptionsView.FixRowHeaderPanelWidth = true;
            pg.OptionsView.MinRowAutoHeight = 24;
            pg.OptionsView.ShowRootLevelIndent = false;
            pg.RecordWidth = 100;

            // Clearing first drops any editors registered earlier, so the three added below are
            // the only ones and a repeated call adds no duplicates; Color? needs its own entry
            // because it is a different type from Color.
            pg.DefaultEditors.Clear();

            //colour picker
            pg.DefaultEditors.Add(new DevExpress.XtraVerticalGrid.Rows.DefaultEditor(typeof(Color), new RepositoryItemColorPickEdit()));

            //colour picker
            pg.DefaultEditors.Add(new DevExpress.XtraVerticalGrid.Rows.DefaultEditor(typeof(Nullable<Color>), new RepositoryItemColorPickEdit()));

            //check edit
            pg.DefaultEditors.Add(new DevExpress.XtraVerticalGrid.Rows.DefaultEditor(typeof(bool), new RepositoryItemCheckEdit()));
        }

    }
}
