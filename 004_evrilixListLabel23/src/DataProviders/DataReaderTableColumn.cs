/*
 * Holds a column's name, type and value through the base class, and also keeps the data type
 * string that the caller passes in.
 */
using System;

namespace evrilix.ListLabel23.DataProviders
{
	internal class DataReaderTableColumn : DataColumnWrapper, ISqlTableColumn  {

		public string OriginalDataType { get; private set; }

        public DataReaderTableColumn(string columnName, Type dataType, object content,string originalDataType) 
            : base(columnName, dataType, content)
		{
			OriginalDataType = originalDataType;
		}
	}
}
