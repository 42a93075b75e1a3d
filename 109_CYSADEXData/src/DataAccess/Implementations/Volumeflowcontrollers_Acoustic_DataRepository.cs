using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.Common;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataAccess;
using CYSADEX.Data.DataConditions;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    /// <summary>
    /// This implementation handles all data manipulation for the Volumeflowcontrollers_Acoustic_Data table using Sql.
    /// </summary>
    public class Volumeflowcontrollers_Acoustic_DataRepository : Repository<Volumeflowcontrollers_Acoustic_DataLegacy>, IVolumeflowcontrollers_Acoustic_DataRepository
    {

        #region Repository Methods

        /// <summary>
        /// Gets all items in the data source.
        /// </summary>
        /// <returns>All items in the data source.</returns>
        public override IEnumerable<Volumeflowcontrollers_Acoustic_DataLegacy> GetAll()
        {        
            // Returns every row on a new connection, with no filtering in this class.
            return Volumeflowcontrollers_Acoustic_DataLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets a number of items from the data source based on a where condition.
        /// </summary>
        /// <param name="whereCondition">Condition that should be matched.</param>
        /// <returns>An enumeration containing all items that meet the given condition.</returns>
        public override IEnumerable<Volumeflowcontrollers_Acoustic_DataLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            // The condition is handed to GetList unchanged. GetCondition below is the way to build
            // one from a field name.
            var conn = CreateConnection();
            return Volumeflowcontrollers_Acoustic_DataLegacy.GetList(whereCondition, conn);
        }
        #endregion Repository Methods

        #region IVolumeflowcontrollers_Acoustic_DataRepository    
        /// <summary>
        /// An integer id is the whole key. The lookup runs in the data layer on its own connection.
        /// </summary>
        public virtual Volumeflowcontrollers_Acoustic_DataLegacy GetByKey(int id)
        {
            var conn = CreateConnection();
            return Volumeflowcontrollers_Acoustic_DataLegacy.GetByKey(id, conn);
        }

        #region SqlRepositoryMethods
        /// <summary>
        /// Builds an equality condition from a field name. Only
        /// Volumeflowcontrollers_Acoustic_DataLegacy.Column members are accepted, so arbitrary text
        /// never becomes a column reference.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            Volumeflowcontrollers_Acoustic_DataLegacy.Column column;
            // The match is case-sensitive. A null, empty or unknown name throws an
            // ArgumentException without a message.
            if (!System.Enum.TryParse(fieldName, out column))
                throw new ArgumentException();
            // The value is not converted or checked against the column type here. A mismatch only
            // surfaces when the condition is used.
            return new EqualCondition(column, value);
        }

        #endregion SqlRepositoryMethods
        #endregion IVolumeflowcontrollers_Acoustic_DataRepository
    }
}
