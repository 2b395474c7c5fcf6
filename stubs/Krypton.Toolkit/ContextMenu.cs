// Stand-in for the Krypton.Toolkit context menu items: items that keep their texts and check
// state, with Click events and nested item lists.
using System;
using System.Collections.Generic;
using System.ComponentModel;

namespace Krypton.Toolkit
{
    public abstract class KryptonContextMenuItemBase : Component
    {
        public string Text { get; set; } = "";
        public string ExtraText { get; set; } = "";
    }

    public class KryptonContextMenuCollection : List<KryptonContextMenuItemBase> { }

    public class KryptonContextMenuItems : KryptonContextMenuItemBase
    {
        public KryptonContextMenuCollection Items { get; } = new KryptonContextMenuCollection();
    }

    public class KryptonContextMenuHeading : KryptonContextMenuItemBase { }
    public class KryptonContextMenuSeparator : KryptonContextMenuItemBase { }

    public class KryptonContextMenuItem : KryptonContextMenuItemBase
    {
        /// <summary>
        /// These are only stored, because nothing here raises Click or flips Checked; in Krypton a
        /// click raises Click and, with CheckOnClick set, toggles Checked.
        /// </summary>
        public bool CheckOnClick { get; set; }
        public bool Checked { get; set; }
        public event EventHandler Click;
    }

    public class KryptonContextMenuLinkLabel : KryptonContextMenuItemBase
    {
        public event EventHandler Click;
    }

    public class KryptonContextMenuCheckBox : KryptonContextMenuItemBase
    {
        public bool Checked { get; set; }
    }

    public class KryptonContextMenuRadioButton : KryptonContextMenuItemBase
    {
        public bool Checked { get; set; }
    }
}
