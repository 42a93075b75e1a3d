/*
 * Serves ProductWizardSearchOCstructureLegacy rows by passing each request, together with a
 * connection from CreateConnection, to the model's static GetList or GetByKey. GetCondition builds
 * an IWhereCondition from a column name and a value, which is then given to Where to fetch the
 * matching rows.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class ProductWizardSearchOCstructureRepository : Repository<ProductWizardSearchOCstructureLegacy>, IProductWizardSearchOCstructureRepository
    {
        #region Methods

        /// <summary>
        /// Gets all entities.
        /// </summary>
        /// <returns>All entities.</returns>
        public override IEnumerable<ProductWizardSearchOCstructureLegacy> GetAll()
        {
            return ProductWizardSearchOCstructureLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets multiple entities by conditions.
        /// </summary>
        /// <param name="whereCondition">Post conditions to filter the results.</param>
        /// <returns>Entities.</returns>
        public override IEnumerable<ProductWizardSearchOCstructureLegacy> Where(IWhereCondition whereCondition)
        {
            return ProductWizardSearchOCstructureLegacy.GetList(whereCondition, CreateConnection());
        }

        public virtual ProductWizardSearchOCstructureLegacy GetByKey(int id)
        {
            return ProductWizardSearchOCstructureLegacy.GetByKey(id, CreateConnection());
        }

        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // Parsing is by exact, case-sensitive Column member name. Enum.TryParse also lets a
            // numeric string such as "3" through, whether or not that value is defined.
            if (!Enum.TryParse(fieldName, out ProductWizardSearchOCstructureLegacy.Column e))
            {
                // Null, empty or unmatched names throw an ArgumentException without a message.
                throw new ArgumentException();
            }

            return new EqualCondition(e, value);
        }
        #endregion Methods
    }
}
