/*
 * Looks up FireDampers_DataLegacy rows. Besides GetAll and Where, GetCalcDataBySize forwards
 * serie, the sizes and a seal flag to the model's static method, with a connection from
 * CreateConnection.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Implementations
{
    /// <summary>
    /// Represents a repository of the FireDampers_Data table in the database.
    /// </summary>
    public class FireDampers_DataRepository : Repository<FireDampers_DataLegacy>, IFireDampers_DataRepository
    {
        /// <summary>
        /// isLipSealRegion is passed straight through after the sizes, and durchmesser, hoehe and
        /// breite may each be null.
        /// </summary>
        public FireDampers_DataLegacy GetCalcDataBySize(string serie, int? durchmesser, int? hoehe, int? breite, bool isLipSealRegion)
        {
            return FireDampers_DataLegacy.GetCalcDataBySize(serie, durchmesser, hoehe, breite, isLipSealRegion, CreateConnection());
        }

        public override IEnumerable<FireDampers_DataLegacy> GetAll()
        {
            return FireDampers_DataLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<FireDampers_DataLegacy> Where(IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return FireDampers_DataLegacy.GetList(whereCondition, connection);
        }
    }
}
