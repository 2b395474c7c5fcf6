// Stand-in for DevExpress export options (DevExpress.Export, DevExpress.XtraPrinting): carriers for the exporters of the grid/tree stand-ins.
using System;

namespace DevExpress.Export
{
    public enum ExportType { Default, DataAware, WYSIWYG }
    public enum SheetAreaType { DataArea, Header, GroupHeader, GroupFooter, TotalFooter }
    public class CustomizeCellEventArgs : EventArgs
    {
        public SheetAreaType AreaType { get; set; }
        public string ColumnFieldName { get; set; }
        public int RowHandle { get; set; }
        public object Row { get; set; }
        public object Value { get; set; }
        public bool Handled { get; set; }
    }
    public delegate void CustomizeCellEventHandler(CustomizeCellEventArgs e);
}

namespace DevExpress.XtraPrinting
{
    public class XlsxExportOptionsEx
    {
        public Export.ExportType ExportType { get; set; }
        public Utils.DefaultBoolean AllowLookupValues { get; set; }
        public string SheetName { get; set; } = "Sheet";
        public event Export.CustomizeCellEventHandler CustomizeCell;
        // Exporters call this for every cell they write.
        public void RaiseCustomizeCell(Export.CustomizeCellEventArgs e) => CustomizeCell?.Invoke(e);
    }
}
