/*
 * Contracts for switchable settings nodes and for trees exposing bindable lists of them.
 */
using System.ComponentModel;

namespace GenXPlotIV {
    interface ISettingsTreeNode {

        string DisplayName { get; }

        int ImageIndex { get; }

        bool Enabled { get; set; }

    }

    interface ISettingsTree<T> where T : ISettingsTreeNode {

        /// <summary>
        /// BindingList raises ListChanged so bound editors track added and removed nodes.
        /// </summary>
        BindingList<T> Children { get; }
        
    }

}
