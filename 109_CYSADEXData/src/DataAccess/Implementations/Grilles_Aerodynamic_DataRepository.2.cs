/*
 * Reads grille aerodynamic rows through static Grilles_Aerodynamic_DataLegacy loaders, opening a
 * connection for every call.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class Grilles_Aerodynamic_DataRepository : Repository<Grilles_Aerodynamic_DataLegacy>, IGrilles_Aerodynamic_DataRepository
    {
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // Column names are parsed case-sensitively into the model's Column enum; a numeric
            // string is accepted even when no member matches it.
            bool isValidColumn = Enum.TryParse(fieldName, out Grilles_Aerodynamic_DataLegacy.Column column);

            // Any name that does not parse is rejected with an ArgumentException that has no
            // message.
            if (isValidColumn == false)
                throw new ArgumentException();

            return new EqualCondition(column, value);
        }
        public override IEnumerable<Grilles_Aerodynamic_DataLegacy> GetAll()
        {
            var connection = CreateConnection();
            return Grilles_Aerodynamic_DataLegacy.GetList(connection);
        }

        /// <summary>
        /// Passes the condition, for example one built by GetCondition, straight to the model's
        /// GetList.
        /// </summary>
        public override IEnumerable<Grilles_Aerodynamic_DataLegacy> Where(IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return Grilles_Aerodynamic_DataLegacy.GetList(whereCondition, connection);
        }
        /// <summary>
        /// Fetches one row by integer id through the model's key query.
        /// </summary>
        public virtual Grilles_Aerodynamic_DataLegacy GetByKey(int id)
        {
            var connection = CreateConnection();
            return Grilles_Aerodynamic_DataLegacy.GetByKey(id, connection);
        }
    }
}
