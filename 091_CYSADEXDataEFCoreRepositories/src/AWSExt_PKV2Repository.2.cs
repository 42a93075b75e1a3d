/*
 * Serves AWSExt_PKV2 rows through BaseRepository, retyping GetAll and Where as the Legacy model
 * and adding a lookup by series and beam width.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class AWSExt_PKV2Repository : BaseRepository<AWSExt_PKV2>, IAWSExt_PKV2Repository
    {
        public AWSExt_PKV2Repository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public new IEnumerable<AWSExt_PKV2Legacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<AWSExt_PKV2Legacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// First throws InvalidOperationException when no row has both this series and this beam
        /// width.
        /// </summary>
        public AWSExt_PKV2Legacy GetByKey(string serie, string beamWidth)
        {
            return First(x => x.Serie == serie && x.BeamWidth == beamWidth);
        }
    }
}
