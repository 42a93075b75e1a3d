/*
 * Reads fire damper acoustic rows through static FireDampers_Acoustic_DataLegacy loaders and
 * builds equality conditions from column names for use with Where.
 */
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class FireDampers_Acoustic_DataRepository : Repository<FireDampers_Acoustic_DataLegacy>, CYSADEX.Data.DataAccess.Interfaces.IFireDampers_Acoustic_DataRepository
    {
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // The name must exactly match a member of the model's Column enum, including case;
            // otherwise it is rejected.
            bool isValidColumn = Enum.TryParse(fieldName, out FireDampers_Acoustic_DataLegacy.Column column);

            if (isValidColumn == false)
                throw new ArgumentException();

            // The condition holds the parsed enum value, not the raw string, together with the
            // value as given.
            return new EqualCondition(column, value);
        }

        public override IEnumerable<FireDampers_Acoustic_DataLegacy> GetAll()
        {
            var connection = CreateConnection();
            return FireDampers_Acoustic_DataLegacy.GetList(connection);
        }

        public override IEnumerable<FireDampers_Acoustic_DataLegacy> Where(IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return FireDampers_Acoustic_DataLegacy.GetList(whereCondition, connection);
        }
        /// <summary>
        /// Looks up one row by its integer id through the model's own key query, on a new
        /// connection.
        /// </summary>
        public virtual FireDampers_Acoustic_DataLegacy GetByKey(int id)
        {
            var connection = CreateConnection();
            return FireDampers_Acoustic_DataLegacy.GetByKey(id, connection);
        }
    }
}
