/*
 * Hands every ProductWizardSelectionCriteriaLegacy query to the model's static GetList or
 * GetByKey, with a connection from the inherited CreateConnection; the class holds no fields of
 * its own. GetCondition maps a column name and a value onto an IWhereCondition that Where can take
 * to return the matching rows.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class ProductWizardSelectionCriteriaRepository : Repository<ProductWizardSelectionCriteriaLegacy>, IProductWizardSelectionCriteriaRepository
    {
        #region Methods

        /// <summary>
        /// Gets all entities.
        /// </summary>
        /// <returns>All entities.</returns>
        public override IEnumerable<ProductWizardSelectionCriteriaLegacy> GetAll()
        {
            return ProductWizardSelectionCriteriaLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets multiple entities by conditions.
        /// </summary>
        /// <param name="whereCondition">Post conditions to filter the results.</param>
        /// <returns>Entities.</returns>
        public override IEnumerable<ProductWizardSelectionCriteriaLegacy> Where(IWhereCondition whereCondition)
        {
            return ProductWizardSelectionCriteriaLegacy.GetList(whereCondition, CreateConnection());
        }

        /// <summary>
        /// The id is forwarded as given; the model's GetByKey decides the result when no row
        /// matches.
        /// </summary>
        public virtual ProductWizardSelectionCriteriaLegacy GetByKey(int id)
        {
            return ProductWizardSelectionCriteriaLegacy.GetByKey(id, CreateConnection());
        }

        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // An exact-case Column member name parses, and so does a numeric string such as "5".
            // Null and empty names fail and throw below.
            if (!Enum.TryParse(fieldName, out ProductWizardSelectionCriteriaLegacy.Column e))
            {
                throw new ArgumentException();
            }

            return new EqualCondition(e, value);
        }
        #endregion Methods
    }
}
