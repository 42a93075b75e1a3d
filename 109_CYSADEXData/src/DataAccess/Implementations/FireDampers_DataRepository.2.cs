/*
 * Reads fire damper calculation data through static FireDampers_DataLegacy methods, and each call
 * opens its own connection.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class FireDampers_DataRepository : Repository<FireDampers_DataLegacy>, IFireDampers_DataRepository
    {
        /// <summary>
        /// The size is given as durchmesser or as hoehe and breite, all nullable; isLipSealRegion
        /// is forwarded unchanged with them, the connection goes last, and the model decides which
        /// row is returned.
        /// </summary>
        public FireDampers_DataLegacy GetCalcDataBySize(string serie,
                                                        int? durchmesser,
                                                        int? hoehe,
                                                        int? breite,
                                                        bool isLipSealRegion)
        {
            var connection = CreateConnection();
            return FireDampers_DataLegacy.GetCalcDataBySize(serie, durchmesser, hoehe, breite, isLipSealRegion, connection);
        }

        public override IEnumerable<FireDampers_DataLegacy> GetAll()
        {
            var connection = CreateConnection();
            return FireDampers_DataLegacy.GetList(connection);
        }

        public override IEnumerable<FireDampers_DataLegacy> Where(IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return FireDampers_DataLegacy.GetList(whereCondition, connection);
        }
    }
}
