/*
 * Gives Legacy-typed access to ProductWizardSearchResultingListStructure. The hiding GetAll and
 * Where forward to the base repository without extra filtering, and GetByKey finds one row by its
 * integer Id.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    /// <summary>
    /// Repository handling specific queries for the ProductWizardSearchResultingListStructure entity
    /// </summary>
    public class ProductWizardSearchResultingListStructureRepository : BaseRepository<ProductWizardSearchResultingListStructure>, IProductWizardSearchResultingListStructureRepository
        {
        public ProductWizardSearchResultingListStructureRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// Declared new, so a call through this class resolves here and returns an IEnumerable of
        /// the Legacy type.
        /// </summary>
        public new IEnumerable<ProductWizardSearchResultingListStructureLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<ProductWizardSearchResultingListStructureLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Compares Id only and returns what First yields for that predicate.
        /// </summary>
        public ProductWizardSearchResultingListStructureLegacy GetByKey(int id)
            {
            return First(x => x.Id == id);
            }
        }
    }
