/*
 * Reads VH1 rows as VH1Legacy through BaseRepository. Besides the forwarding GetAll and Where it
 * has two lookups. Get filters on market area, series and A_TYP through FirstOrDefault, and
 * GetByKey additionally requires Id and Valid and goes through First.
 */
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class VH1Repository : BaseRepository<VH1>, IVH1Repository
    {
        public VH1Repository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<VH1Legacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<VH1Legacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }
        public VH1Legacy Get(string marketArea, string serie, double a_TYP)
        {
            // A_TYP is a double compared with ==, so the argument must equal the stored value
            // exactly; a computed 0.1 + 0.2 differs from 0.3 in double arithmetic and would not
            // match a stored 0.3.
            return FirstOrDefault(x => x.MarketArea == marketArea && x.Serie == serie && x.A_TYP == a_TYP);
        }

        public VH1Legacy GetByKey(int iD, string sERIE, string marketArea, bool valid, double a_TYP)
        {
            // All five values must match, including the Valid flag, so asking with valid set to
            // false finds only rows marked invalid.
            return First(x => x.Id == iD && x.Serie == sERIE && x.MarketArea == marketArea && x.Valid == valid && x.A_TYP == a_TYP);
        }
    }
}
