/*
 * Describes one column a connector produces: caption, name, CLR type, nullability and free-form
 * string properties; ToString gives, for example, "Depth [DEPTH] - Double".
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace SOLVEREX.Libraries.GenXConnectors
{
    public class ColumnDefinition
    {
        public string Caption { get; set; }
        public string ColumnName { get; set; }
        public Type DataType { get; set; }
        public bool AllowNUlls { get; set; } = true;

        public Dictionary<string, string> ExtendedProperties { get; private set; } = new Dictionary<string, string>();

        public override string ToString()
        {
            return Caption + " [" + ColumnName + "] - " + DataType?.Name;
        }
    }
}
