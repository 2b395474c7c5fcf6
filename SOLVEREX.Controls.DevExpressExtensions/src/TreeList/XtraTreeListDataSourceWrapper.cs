/*
 * Serves as a virtual tree-list data source whose only child is the wrapped object, so that object
 * appears as the single top node beneath the wrapper. It supplies structure only: reading or
 * writing cell values through it throws NotSupportedException.
 */
using System;

using DevExpress.XtraTreeList;
using DevExpress.XtraTreeList.Data;

namespace SOLVEREX.Controls.DevExpressExtensions.TreeList
{
    /// <summary>
    /// Wrapper for DevExpress Treelist data source - this wrapper class wraps a single root node, to create a dummy root above the actual
    /// one.  This works well for the TreelistLookup as we want the POS to control which data gets exported.  not an ideal system at all but 
    /// its a work around for the treelist control.
    /// </summary>
    public class XtraTreeListDataSourceWrapper : DevExpress.XtraTreeList.TreeList.IVirtualTreeListData
    {

        DevExpress.XtraTreeList.TreeList.IVirtualTreeListData m_oActualRoot;
        public XtraTreeListDataSourceWrapper(DevExpress.XtraTreeList.TreeList.IVirtualTreeListData oRoot)
        {
            this.m_oActualRoot = oRoot;
        }
        #region IVirtualTreeListData Members
        public void VirtualTreeGetCellValue(VirtualTreeGetCellValueInfo info)
        {
            throw new NotSupportedException();
        }

        public void VirtualTreeGetChildNodes(DevExpress.XtraTreeList.VirtualTreeGetChildNodesInfo info)
        {
            // Ignores info and always answers with a one-element array, so every child query
            // through this instance sees the same single child.
            info.Children = new object[] { m_oActualRoot };
        }

        public void VirtualTreeSetCellValue(DevExpress.XtraTreeList.VirtualTreeSetCellValueInfo info)
        {
            throw new NotSupportedException();
        }

        #endregion
    }
}
