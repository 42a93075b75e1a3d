/*
 * Repository for ET rows on top of BaseRepository. GetAll and Where forward to the base under
 * ETLegacy types. Two lookups pick a single row: GetByKey uses a five-field key through First, and
 * Get uses market area, serie and discharge angle through FirstOrDefault.
 */
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class ETRepository : BaseRepository<ET>, IETRepository
    {
        #region Constructors

        public ETRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        #endregion Constructors

        #region Methods

        public new IEnumerable<ETLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<ETLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Every argument must match its column, and dischargeAngle uses plain double equality, so
        /// 30.0 matches only a stored 30.0.
        /// </summary>
        public ETLegacy GetByKey(int iD, string sERIE, string marketArea, bool vALID, double dischargeAngle)
        {
            return First(x => x.Id == iD && x.Serie == sERIE && x.MarketArea == marketArea && x.Valid == vALID && x.DischargeAngle == dischargeAngle);
        }

        /// <summary>
        /// Unlike GetByKey, this does not filter on Id or Valid, so rows of either Valid state can
        /// be returned.
        /// </summary>
        public ETLegacy Get(string marketArea, string serie, double dischargeAngle)
        {
            return FirstOrDefault(x => x.MarketArea == marketArea && x.Serie == serie && x.DischargeAngle == dischargeAngle);
        }

        #endregion Methods
    }
}
