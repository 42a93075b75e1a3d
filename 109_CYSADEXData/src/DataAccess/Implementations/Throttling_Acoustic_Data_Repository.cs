using System;
using System.Data.Common;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
        /// <summary>
    /// This implementation handles all data manipulation for the Throttling_Acoustic_Data table using Sql.
    /// </summary>
    public partial class Throttling_Acoustic_Data_Repository : IThrottling_Acoustic_DataRepository
    {

        #region IRepository
        /// <summary>
        /// Returns a (property based) where condition to encapsulate the underlying ORM mechanism.
        /// </summary>
        /// <param name="fieldName">Name of the field.</param>
        /// <param name="value">Value to compare with</param>
        /// <returns>A where condition that encapsulates an ORM mechanism (Property objects here).</returns>
        /// <exception cref="System.ArgumentException">If the field name is not a column of the Throttling_Acoustic_Data table.</exception>
        public IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // Only names of Throttling_Acoustic_DataLegacy.Column are accepted; this is what keeps
            // free text from reaching the query as a column name.
            Throttling_Acoustic_DataLegacy.Column column;
            // Enum.TryParse matches case-sensitively here, so "column" and "Column" differ. A
            // null, empty or unknown name makes it fail and raises an ArgumentException with no
            // message.
            if (!System.Enum.TryParse(fieldName, out column))
                throw new ArgumentException();
            // Only equality is expressed. The value is stored as given, with no conversion or type
            // check against the column.
            return new EqualCondition(column, value);
        }
        #endregion IRepository
    }
}
