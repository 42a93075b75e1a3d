/*
 * Reads grille acoustic rows through static Grilles_Acoustic_DataLegacy loaders, and each call
 * uses a new connection from the base Repository.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class Grilles_Acoustic_DataRepository : Repository<Grilles_Acoustic_DataLegacy>, IGrilles_Acoustic_DataRepository
    {
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // The field name is matched to Grilles_Acoustic_DataLegacy.Column by case-sensitive
            // parsing; a name that does not match ends in an ArgumentException instead of a
            // condition.
            bool isValidColumn = Enum.TryParse(fieldName, out Grilles_Acoustic_DataLegacy.Column column);

            if (isValidColumn == false)
                throw new ArgumentException();

            // Builds an equality test on that column with the given value, ready to pass to Where.
            return new EqualCondition(column, value);
        }
        public override IEnumerable<Grilles_Acoustic_DataLegacy> GetAll()
        {
            var connection = CreateConnection();
            return Grilles_Acoustic_DataLegacy.GetList(connection);
        }

        public override IEnumerable<Grilles_Acoustic_DataLegacy> Where(IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return Grilles_Acoustic_DataLegacy.GetList(whereCondition, connection);
        }
        /// <summary>
        /// Fetches a single row by integer id, which the model's GetByKey resolves.
        /// </summary>
        public virtual Grilles_Acoustic_DataLegacy GetByKey(int id)
        {
            var connection = CreateConnection();
            return Grilles_Acoustic_DataLegacy.GetByKey(id, connection);
        }
    }
}
