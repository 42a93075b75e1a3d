/*
 * Fetches ProductWizardSearch_1_TypesLegacy rows by calling the model's static GetList or
 * GetByKey, with a connection from the inherited CreateConnection on every call. To filter, a
 * caller builds an IWhereCondition with GetCondition from a column name and a value, then passes
 * it to Where, which forwards it unchanged to GetList.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class ProductWizardSearch_1_TypesRepository : Repository<ProductWizardSearch_1_TypesLegacy>, IProductWizardSearch_1_TypesRepository
    {
        #region Methods

        /// <summary>
        /// Gets all entities.
        /// </summary>
        /// <returns>All entities.</returns>
        public override IEnumerable<ProductWizardSearch_1_TypesLegacy> GetAll()
        {
            return ProductWizardSearch_1_TypesLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets multiple entities by conditions.
        /// </summary>
        /// <param name="whereCondition">Post conditions to filter the results.</param>
        /// <returns>Entities.</returns>
        public override IEnumerable<ProductWizardSearch_1_TypesLegacy> Where(IWhereCondition whereCondition)
        {
            return ProductWizardSearch_1_TypesLegacy.GetList(whereCondition, CreateConnection());
        }

        public virtual ProductWizardSearch_1_TypesLegacy GetByKey(int id)
        {
            return ProductWizardSearch_1_TypesLegacy.GetByKey(id, CreateConnection());
        }

        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // A Column member is picked by its exact-case name; numeric strings such as "6" also
            // parse, whether or not that value is defined.
            if (!Enum.TryParse(fieldName, out ProductWizardSearch_1_TypesLegacy.Column e))
            {
                // A failed parse, including null or empty input, throws an ArgumentException with
                // no message text.
                throw new ArgumentException();
            }

            return new EqualCondition(e, value);
        }
        #endregion Methods
    }
}
