/*
 * Exposes the ProductWizardSearchOCstructure entity through its Legacy-typed interface. GetAll and
 * Where forward to the base repository, and GetByKey looks up a row by its Id.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    /// <summary>
    /// Repository handling specific queries for the ProductWizardSearchOCstructure entity
    /// </summary>
    public class ProductWizardSearchOCstructureRepository : BaseRepository<ProductWizardSearchOCstructure>, IProductWizardSearchOCstructureRepository
        {
        public ProductWizardSearchOCstructureRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// The new modifier hides the base GetAll, so callers that hold this class get the
        /// Legacy-typed sequence.
        /// </summary>
        public new IEnumerable<ProductWizardSearchOCstructureLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<ProductWizardSearchOCstructureLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Uses First, not FirstOrDefault, to pick the row whose Id equals id.
        /// </summary>
        public ProductWizardSearchOCstructureLegacy GetByKey(int id)
            {
            return First(x => x.Id == id);
            }
        }
    }
