/*
 * Delegates each ProductWizardSearchTypesLegacy lookup to the model's static GetList or GetByKey,
 * supplying a connection fetched from CreateConnection on every call; the class itself holds no
 * fields. GetCondition prepares an IWhereCondition for one named column and a value, to be passed
 * to Where.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class ProductWizardSearchTypesRepository : Repository<ProductWizardSearchTypesLegacy>, IProductWizardSearchTypesRepository
    {
        #region Methods

        /// <summary>
        /// Gets all entities.
        /// </summary>
        /// <returns>All entities.</returns>
        public override IEnumerable<ProductWizardSearchTypesLegacy> GetAll()
        {
            // With no condition, the GetList overload that takes only a connection is used.
            return ProductWizardSearchTypesLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets multiple entities by conditions.
        /// </summary>
        /// <param name="whereCondition">Post conditions to filter the results.</param>
        /// <returns>Entities.</returns>
        public override IEnumerable<ProductWizardSearchTypesLegacy> Where(IWhereCondition whereCondition)
        {
            return ProductWizardSearchTypesLegacy.GetList(whereCondition, CreateConnection());
        }

        public virtual ProductWizardSearchTypesLegacy GetByKey(int id)
        {
            return ProductWizardSearchTypesLegacy.GetByKey(id, CreateConnection());
        }

        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // Column names must match exactly in case, and Enum.TryParse also lets a numeric
            // string such as "1" pass.
            if (!Enum.TryParse(fieldName, out ProductWizardSearchTypesLegacy.Column e))
            {
                // Null, empty or unknown names end in an ArgumentException with no message.
                throw new ArgumentException();
            }

            return new EqualCondition(e, value);
        }
        #endregion Methods
    }
}
