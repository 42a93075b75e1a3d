/*
 * Presents ProductWizardSearch_3_ControlComponents through its Legacy interface. GetAll and Where
 * hide the base members and forward to them, and GetByKey chooses the row by Id.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    /// <summary>
    /// Repository handling specific queries for the ProductWizardSearch_3_ControlComponents entity
    /// </summary>
    public class ProductWizardSearch_3_ControlComponentsRepository : BaseRepository<ProductWizardSearch_3_ControlComponents>, IProductWizardSearch_3_ControlComponentsRepository 
        {
        public ProductWizardSearch_3_ControlComponentsRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// Adds no filtering, so every row the base GetAll yields comes back.
        /// </summary>
        public new IEnumerable<ProductWizardSearch_3_ControlComponentsLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<ProductWizardSearch_3_ControlComponentsLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Compares only Id, and uses First for the lookup.
        /// </summary>
        public ProductWizardSearch_3_ControlComponentsLegacy GetByKey(int id)
            {
            return First(x => x.Id == id);
            }
        }
    }
