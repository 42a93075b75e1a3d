/*
 * Repository for AK_Nozzles rows read through CysadexCoreDbContext and returned as
 * AK_NozzlesLegacy. Besides forwarding GetAll and Where, it has two single-row lookups that differ
 * only in whether the Valid flag is part of the match.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.EFCore;
using CYSADEX.Data.Models;
using System.Linq;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class AK_NozzlesRepository : BaseRepository<AK_Nozzles>, IAK_NozzlesRepository
    {
        public AK_NozzlesRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        public new IEnumerable<AK_NozzlesLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<AK_NozzlesLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// All five values must match. A row with the right market area, serie, state and type but
        /// the other Valid value is not returned.
        /// </summary>
        public AK_NozzlesLegacy GetByKey(bool valid, string marketArea, string serie, string state, string type)
        {
            return First(x =>
                x.Valid == valid &&
                x.MarketArea == marketArea &&
                x.Serie == serie &&
                x.State == state &&
                x.Type == type);
        }

        /// <summary>
        /// Same match as GetByKey but without Valid. If a valid and an invalid row share these four
        /// values, the inherited First picks which one comes back.
        /// </summary>
        public AK_NozzlesLegacy Get(string marketArea, string serie, string state, string type)
        {
            return First(x =>
                x.MarketArea == marketArea &&
                x.Serie == serie &&
                x.State == state &&
                x.Type == type);
        }
    }
}
