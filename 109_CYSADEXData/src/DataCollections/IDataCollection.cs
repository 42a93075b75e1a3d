/*
 * Exposes a data collection's execution time, member type and change flag, and converts the
 * collection to a DataTable.
 */
using System;
using System.Data;

namespace CYSADEX.Data.DataCollections
{
    public interface IDataCollection
    {
        TimeSpan ExecutionTime { get; }
        Type MemberType { get; }
        bool HasChanges { get; }

        DataTable ToTable(bool emptyTable);
    }
}
