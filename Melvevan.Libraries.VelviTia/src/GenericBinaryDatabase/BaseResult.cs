using System;

namespace Melvevan.Libraries.VelviTia.GenericBinaryDatabase
{
    /// <summary>
    /// This struct is used to define record information for an indexed lookup.
    /// It contains both the record position where the data is hosted, and a uniuqe numeric
    /// identifier to keep each record unique.
    /// </summary>
    public abstract class BaseResult
    {
        public Int32 Check;
        public Int64 RecordNumber;     //Incase we want to walk a list directly
    }
}
