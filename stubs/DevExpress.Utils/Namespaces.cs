// Stand-in placeholders: namespaces the code only imports with `using`.
namespace DevExpress.ClipboardSource.SpreadsheetML { internal class Placeholder { } }
namespace DevExpress.Utils.CodedUISupport { internal class Placeholder { } }
namespace DevExpress.Utils.Drawing { internal class Placeholder { } }
namespace DevExpress.XtraEditors.DXErrorProvider { internal class Placeholder { } }
namespace DevExpress.XtraEditors.Drawing { internal class Placeholder { } }
namespace DevExpress.XtraLayout.Customization { internal class Placeholder { } }
namespace DevExpress.XtraTab { internal class Placeholder { } }
