// Stand-in for DevExpress export options (DevExpress.Export, DevExpress.XtraPrinting): carriers for the exporters of the grid/tree stand-ins.
using System;

namespace DevExpress.Export
{
    public enum ExportType { Default, DataAware }
    public enum SheetAreaType { DataArea }
    public class CustomizeCellEventArgs : EventArgs
    {
        public SheetAreaType AreaType { get; set; }
        public object Value { get; set; }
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
