/*
 * Legacy-typed reads of QLD_Regression_octaveband, keyed by frequency instead of an Id column.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    /// <summary>
    /// Repository handling specific queries for the QLD_Regression_octaveband entity
    /// </summary>
    public class QLD_Regression_octavebandRepository : BaseRepository<QLD_Regression_octaveband>, IQLD_Regression_octavebandRepository
        {
        public QLD_Regression_octavebandRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// Returns the base GetAll result typed as the Legacy sequence.
        /// </summary>
        public new IEnumerable<QLD_Regression_octavebandLegacy> GetAll()
        {
            return base.GetAll();
        }

        /// <summary>
        /// Hides the base Where and passes the condition through.
        /// </summary>
        public new IEnumerable<QLD_Regression_octavebandLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// The key is the frequency value itself. If several rows share a frequency, only one comes
        /// back.
        /// </summary>
        public QLD_Regression_octavebandLegacy GetByKey(int frequency)
            {
            return First(x => x.frequency == frequency);
            }
        }
    }
