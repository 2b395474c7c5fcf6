// Stand-in for DevExpress.Data.VirtualServerModeSource and its event types (DevExpress.Data).
// A list source whose rows come from the handlers' tasks. Refresh asks ConfigurationChanged for the
// first batch under the current Filter and SortInfo, then MoreRows until a batch says no more rows
// follow, and keeps all rows (the stand-in loads everything at once instead of paging on scroll).
// A bound view sets Filter/SortInfo and calls Refresh.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Runtime.ExceptionServices;
using System.Threading;
using System.Threading.Tasks;
using DevExpress.Data.Filtering;

namespace DevExpress.Data
{
    public enum ColumnSortOrder { None, Ascending, Descending }

    public class ServerModeOrderDescriptor
    {
        public ServerModeOrderDescriptor(string sortPropertyName, bool isDesc) { SortPropertyName = sortPropertyName; IsDesc = isDesc; }
        public string SortPropertyName { get; }
        public bool IsDesc { get; }
    }

    public class VirtualServerModeConfigurationInfo
    {
        public VirtualServerModeConfigurationInfo(CriteriaOperator filter, ServerModeOrderDescriptor[] sortInfo) { Filter = filter; SortInfo = sortInfo; }
        public CriteriaOperator Filter { get; }
        public ServerModeOrderDescriptor[] SortInfo { get; }
    }

    public class VirtualServerModeRowsTaskResult
    {
        public VirtualServerModeRowsTaskResult(IEnumerable rows, bool moreRowsAvailable, object userData)
        {
            Rows = rows; MoreRowsAvailable = moreRowsAvailable; UserData = userData;
        }
        public IEnumerable Rows { get; }
        public bool MoreRowsAvailable { get; }
        public object UserData { get; }
    }

    public delegate void VirtualServerModeRowsEventHandler(object sender, VirtualServerModeRowsEventArgs e);
    public delegate void VirtualServerModeGetUniqueValuesEventHandler(object sender, VirtualServerModeGetUniqueValuesEventArgs e);

    public class VirtualServerModeRowsEventArgs : EventArgs
    {
        public VirtualServerModeRowsEventArgs(VirtualServerModeConfigurationInfo configurationInfo, int currentRowCount, object userData, CancellationToken cancellationToken)
        {
            ConfigurationInfo = configurationInfo; CurrentRowCount = currentRowCount; UserData = userData; CancellationToken = cancellationToken;
        }
        public VirtualServerModeConfigurationInfo ConfigurationInfo { get; }
        /// <summary>Rows already loaded: the offset of the batch asked for.</summary>
        public int CurrentRowCount { get; }
        public object UserData { get; }
        public CancellationToken CancellationToken { get; }
        /// <summary>Set by the handler; left null, it means there are no rows.</summary>
        public Task<VirtualServerModeRowsTaskResult> RowsTask { get; set; }
    }

    public class VirtualServerModeGetUniqueValuesEventArgs : EventArgs
    {
        public VirtualServerModeGetUniqueValuesEventArgs(VirtualServerModeConfigurationInfo configurationInfo, string valuesPropertyName, CancellationToken cancellationToken)
        {
            ConfigurationInfo = configurationInfo; ValuesPropertyName = valuesPropertyName; CancellationToken = cancellationToken;
        }
        public VirtualServerModeConfigurationInfo ConfigurationInfo { get; }
        public string ValuesPropertyName { get; }
        public CancellationToken CancellationToken { get; }
        public Task<object[]> UniqueValuesTask { get; set; }
    }

    public class VirtualServerModeSource : Component, IListSource
    {
        readonly RowList _rows;

        public VirtualServerModeSource() { _rows = new RowList(this); }

        public event VirtualServerModeRowsEventHandler ConfigurationChanged;
        public event VirtualServerModeRowsEventHandler MoreRows;
        /// <summary>
        /// This stub declares the event but never raises it, while the DevExpress source raises it
        /// when a bound view asks for a column's distinct values, for example to fill a filter
        /// popup.
        /// </summary>
        public event VirtualServerModeGetUniqueValuesEventHandler GetUniqueValues;

        /// <summary>The type of the rows; its properties are the list's fields.</summary>
        public Type RowType { get; set; }
        public CriteriaOperator Filter { get; set; }
        public ServerModeOrderDescriptor[] SortInfo { get; set; }

        VirtualServerModeConfigurationInfo Configuration => new VirtualServerModeConfigurationInfo(Filter, SortInfo ?? new ServerModeOrderDescriptor[0]);

        /// <summary>Reloads every row under the current Filter and SortInfo.</summary>
        public void Refresh()
        {
            var rows = new List<object>();
            var config = Configuration;
            // The token is always CancellationToken.None here, so no handler's task is ever
            // cancelled, while the DevExpress source cancels a pending request when the
            // configuration changes.
            var e = new VirtualServerModeRowsEventArgs(config, 0, null, CancellationToken.None);
            ConfigurationChanged?.Invoke(this, e);
            // This stub reads the task's result synchronously, which blocks the caller until the
            // rows arrive, while the DevExpress source waits for it without blocking the UI
            // thread.
            var result = Wait(e.RowsTask);
            while (result != null)
            {
                int before = rows.Count;
                rows.AddRange(result.Rows?.Cast<object>() ?? Enumerable.Empty<object>());
                if (!result.MoreRowsAvailable || rows.Count == before) break;
                e = new VirtualServerModeRowsEventArgs(config, rows.Count, result.UserData, CancellationToken.None);
                MoreRows?.Invoke(this, e);
                result = Wait(e.RowsTask);
            }
            _rows.Replace(rows);
        }

        static T Wait<T>(Task<T> task) where T : class
        {
            if (task == null) return null;
            try { return task.Result; }
            catch (AggregateException ex) when (ex.InnerExceptions.Count == 1)
            {
                ExceptionDispatchInfo.Capture(ex.InnerException).Throw();
                throw;
            }
        }

        bool IListSource.ContainsListCollection => false;
        IList IListSource.GetList() => _rows;

        /// <summary>The loaded rows; read-only, with the fields of RowType.</summary>
        sealed class RowList : BindingList<object>, ITypedList
        {
            readonly VirtualServerModeSource _owner;
            public RowList(VirtualServerModeSource owner) { _owner = owner; AllowNew = false; AllowEdit = false; AllowRemove = false; }

            public void Replace(IEnumerable<object> rows)
            {
                RaiseListChangedEvents = false;
                Clear();
                foreach (var row in rows) Add(row);
                RaiseListChangedEvents = true;
                ResetBindings();
            }

            public PropertyDescriptorCollection GetItemProperties(PropertyDescriptor[] listAccessors)
            {
                var type = _owner.RowType ?? (Count > 0 ? this[0].GetType() : null);
                return type == null ? PropertyDescriptorCollection.Empty : TypeDescriptor.GetProperties(type);
            }

            public string GetListName(PropertyDescriptor[] listAccessors) => _owner.RowType?.Name ?? string.Empty;
        }
    }
}
