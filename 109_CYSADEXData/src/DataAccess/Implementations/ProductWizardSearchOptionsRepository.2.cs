/*
 * Forwards every ProductWizardSearchOptionsLegacy query to the model's static GetList or GetByKey,
 * each time with a connection just taken from the inherited CreateConnection. A caller can turn a
 * field name and a value into an IWhereCondition with GetCondition, then hand that to Where to get
 * the filtered rows.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class ProductWizardSearchOptionsRepository : Repository<ProductWizardSearchOptionsLegacy>, IProductWizardSearchOptionsRepository
    {
        #region Methods

        /// <summary>
        /// Gets all entities.
        /// </summary>
        /// <returns>All entities.</returns>
        public override IEnumerable<ProductWizardSearchOptionsLegacy> GetAll()
        {
            return ProductWizardSearchOptionsLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets multiple entities by conditions.
        /// </summary>
        /// <param name="whereCondition">Post conditions to filter the results.</param>
        /// <returns>Entities.</returns>
        public override IEnumerable<ProductWizardSearchOptionsLegacy> Where(IWhereCondition whereCondition)
        {
            return ProductWizardSearchOptionsLegacy.GetList(whereCondition, CreateConnection());
        }

        /// <summary>
        /// The int id goes through unchanged; the model's GetByKey decides what a missing row
        /// yields.
        /// </summary>
        public virtual ProductWizardSearchOptionsLegacy GetByKey(int id)
        {
            return ProductWizardSearchOptionsLegacy.GetByKey(id, CreateConnection());
        }

        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // fieldName must match a Column member's name in exact case; Enum.TryParse also
            // accepts numeric strings such as "2".
            if (!Enum.TryParse(fieldName, out ProductWizardSearchOptionsLegacy.Column e))
            {
                throw new ArgumentException();
            }

            return new EqualCondition(e, value);
        }
        #endregion Methods
    }
}
