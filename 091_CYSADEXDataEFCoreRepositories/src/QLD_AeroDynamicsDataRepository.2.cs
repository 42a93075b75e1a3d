/*
 * Exposes QLD_AeroDynamicsData rows under Legacy types and looks one up by a four-part key.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    /// <summary>
    /// Repository handling specific queries for the QLD_AeroDynamicsData entity
    /// </summary>
    public class QLD_AeroDynamicsDataRepository : BaseRepository<QLD_AeroDynamicsData>, IQLD_AeroDynamicsDataRepository
        {
        public QLD_AeroDynamicsDataRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// Forwards to the base GetAll unchanged.
        /// </summary>
        public new IEnumerable<QLD_AeroDynamicsDataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<QLD_AeroDynamicsDataLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// All four parts must match: Id, Valid, Serie and MarketArea. For example, Id 5 with valid
        /// false does not find a row stored with Id 5 and Valid true.
        /// </summary>
        public QLD_AeroDynamicsDataLegacy GetByKey(int iD, bool valid, string serie, string marketArea)
            {
            return First(x => x.Id == iD && x.Valid == valid && x.Serie == serie && x.MarketArea == marketArea);
            }
        }
    }
