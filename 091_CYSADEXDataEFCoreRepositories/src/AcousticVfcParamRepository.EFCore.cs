/*
 * Repository for AcousticVfcParam rows returned as AcousticVFCParamLegacy. Next to the forwarded
 * GetAll and Where, three queries filter on Serie, SerieExt and Groesse, and on Typ and
 * Daemmschale in two of them. Each returns its matches ordered by Sort.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.EFCore;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class AcousticVfcParamRepository : BaseRepository<AcousticVfcParam>, IAcousticVFCParamRepository
    {
        public AcousticVfcParamRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        public new IEnumerable<AcousticVFCParamLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<AcousticVFCParamLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Only rows with Groesse equal to 0 qualify. For example, GetParams(s, e, 2, true) returns
        /// the Typ 2, Daemmschale true rows stored with size 0.
        /// </summary>
        public IEnumerable<AcousticVFCParamLegacy> GetParams(string serie, string SerieExt, int typ, bool hasCladding)
        {
            // The cast binds Where to BaseRepository's lambda overload instead of this class's
            // Where(IWhereCondition). OrderBy then sorts the matches ascending by Sort.
            return ((BaseRepository < AcousticVfcParam > )this).Where(x => x.Serie == serie && x.SerieExt == SerieExt && x.Typ == typ && x.Daemmschale == hasCladding && x.Groesse == 0)
                .OrderBy(o => o.Sort);
        }

        /// <summary>
        /// Same filter as the overload above, except that Groesse must equal size instead of 0.
        /// </summary>
        public IEnumerable<AcousticVFCParamLegacy> GetParams(string serie, string SerieExt, int size, int typ, bool hasCladding)
        {
            return ((BaseRepository < AcousticVfcParam >)this).Where(x => x.Serie == serie && x.SerieExt == SerieExt && x.Typ == typ && x.Daemmschale == hasCladding && x.Groesse == size)
                .OrderBy(o => o.Sort);
        }

        /// <summary>
        /// Typ and Daemmschale are not checked, so rows of every Typ and any Daemmschale value for
        /// this serie and size come back together, ordered by Sort.
        /// </summary>
        public IEnumerable<AcousticVFCParamLegacy> GetSilencerParamsBySerie(string serie, string SerieExt, int size)
        {
            return ((BaseRepository < AcousticVfcParam >)this).Where(x => x.Serie == serie && x.SerieExt == SerieExt && x.Groesse == size)
                .OrderBy(o => o.Sort);
        }
    }
}
