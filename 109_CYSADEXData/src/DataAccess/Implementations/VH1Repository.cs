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
    /// This implementation handles all data manipulation for the VH1 table using Sql.
    /// </summary>
    public class VH1Repository : Repository<VH1Legacy>, IVH1Repository
    {

        /// <summary>
        /// Selects by market area, series and a_TYP without the ID and valid flag that GetByKey
        /// requires. Which row is returned is decided by VH1Legacy.Get.
        /// </summary>
        public VH1Legacy Get(string marketArea, string serie, double a_TYP)
        {
            return VH1Legacy.Get(marketArea, serie, a_TYP, CreateConnection());
        }

        #region Repository Methods

        /// <summary>
        /// Gets all items in the data source.
        /// </summary>
        /// <returns>All items in the data source.</returns>
        public override IEnumerable<VH1Legacy> GetAll()
        {        
            return VH1Legacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets a number of items from the data source based on a where condition.
        /// </summary>
        /// <param name="whereCondition">Condition that should be matched.</param>
        /// <returns>An enumeration containing all items that meet the given condition.</returns>
        public override IEnumerable<VH1Legacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            var conn = CreateConnection();
            return VH1Legacy.GetList(whereCondition, conn);
        }
        #endregion Repository Methods

        #region IVH1Repository    
        /// <summary>
        /// A five-part key: id, series, market area, valid flag and a_TYP. All must be given, in
        /// this order. a_TYP is passed on as a double without rounding.
        /// </summary>
        public virtual VH1Legacy GetByKey(int iD, string sERIE, string marketArea, bool valid, double a_TYP)
        {
            var conn = CreateConnection();
            return VH1Legacy.GetByKey(iD, sERIE, marketArea, valid, a_TYP, conn);
        }
        #endregion IVH1Repository
    }
}
