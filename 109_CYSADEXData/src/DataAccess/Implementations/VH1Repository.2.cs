/*
 * Reads VH1Legacy rows through the model's static queries, with each method creating its
 * connection through the inherited CreateConnection. Get selects a row from market area, series
 * and type value alone. GetByKey needs the full five-part key, which adds an id and a validity
 * flag.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

using System.Data.Common;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class VH1Repository : Repository<VH1Legacy>, IVH1Repository
    {
        /// <summary>
        /// Uses a narrower selection than GetByKey, since id and validity are not supplied. Which
        /// row is returned is decided by VH1Legacy.Get.
        /// </summary>
        public VH1Legacy Get(string marketArea, string serie, double a_TYP)
        {
            DbConnection connection = CreateConnection();
            return VH1Legacy.Get(marketArea, serie, a_TYP, connection);
        }


        public override IEnumerable<VH1Legacy> GetAll()
        {
            return VH1Legacy.GetList(CreateConnection());
        }
        public override IEnumerable<VH1Legacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
            return VH1Legacy.GetList(whereCondition, connection);
        }
        /// <summary>
        /// The arguments are passed in the order id, series, market area, validity, type value,
        /// which is a different order from Get.
        /// </summary>
        public virtual VH1Legacy GetByKey(int iD, string sERIE, string marketArea, bool valid, double a_TYP)
        {
            DbConnection connection = CreateConnection();
            return VH1Legacy.GetByKey(iD, sERIE, marketArea, valid, a_TYP, connection);
        }
        
        
    }
}
