/*
 * Answers ProductWizardSearch_2_UnitVariantsLegacy queries by forwarding them to the model's
 * static GetList and GetByKey, each given a connection from CreateConnection. GetCondition
 * converts a field name and a value into an IWhereCondition. Where then takes that condition to
 * return the matching rows, so filtering is a two-step call.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class ProductWizardSearch_2_UnitVariantsRepository : Repository<ProductWizardSearch_2_UnitVariantsLegacy>, IProductWizardSearch_2_UnitVariantsRepository
    {
        #region Methods

        /// <summary>
        /// Gets all entities.
        /// </summary>
        /// <returns>All entities.</returns>
        public override IEnumerable<ProductWizardSearch_2_UnitVariantsLegacy> GetAll()
        {
            return ProductWizardSearch_2_UnitVariantsLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets multiple entities by conditions.
        /// </summary>
        /// <param name="whereCondition">Post conditions to filter the results.</param>
        /// <returns>Entities.</returns>
        public override IEnumerable<ProductWizardSearch_2_UnitVariantsLegacy> Where(IWhereCondition whereCondition)
        {
            return ProductWizardSearch_2_UnitVariantsLegacy.GetList(whereCondition, CreateConnection());
        }

        /// <summary>
        /// The int id is passed on as received; how a missing row is reported depends on the
        /// model's GetByKey.
        /// </summary>
        public virtual ProductWizardSearch_2_UnitVariantsLegacy GetByKey(int id)
        {
            return ProductWizardSearch_2_UnitVariantsLegacy.GetByKey(id, CreateConnection());
        }

        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // Matching is case-sensitive on Column member names, and a numeric string such as "8"
            // is accepted too.
            if (!Enum.TryParse(fieldName, out ProductWizardSearch_2_UnitVariantsLegacy.Column e))
            {
                throw new ArgumentException();
            }

            return new EqualCondition(e, value);
        }
        #endregion Methods
    }
}
