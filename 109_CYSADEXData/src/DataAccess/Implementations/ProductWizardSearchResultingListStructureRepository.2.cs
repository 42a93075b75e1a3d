/*
 * Reads ProductWizardSearchResultingListStructureLegacy rows by delegating to the model's static
 * GetList and GetByKey methods, each given a connection from CreateConnection at the moment of the
 * call. GetCondition maps a column name and a value to an IWhereCondition, the form Where accepts
 * for filtering.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class ProductWizardSearchResultingListStructureRepository : Repository<ProductWizardSearchResultingListStructureLegacy>, IProductWizardSearchResultingListStructureRepository
    {
        #region Methods

        /// <summary>
        /// Gets all entities.
        /// </summary>
        /// <returns>All entities.</returns>
        public override IEnumerable<ProductWizardSearchResultingListStructureLegacy> GetAll()
        {
            return ProductWizardSearchResultingListStructureLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets multiple entities by conditions.
        /// </summary>
        /// <param name="whereCondition">Post conditions to filter the results.</param>
        /// <returns>Entities.</returns>
        public override IEnumerable<ProductWizardSearchResultingListStructureLegacy> Where(IWhereCondition whereCondition)
        {
            // whereCondition is handed on as is, so a condition from GetCondition can be passed
            // straight in.
            return ProductWizardSearchResultingListStructureLegacy.GetList(whereCondition, CreateConnection());
        }

        public virtual ProductWizardSearchResultingListStructureLegacy GetByKey(int id)
        {
            return ProductWizardSearchResultingListStructureLegacy.GetByKey(id, CreateConnection());
        }

        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // The name is parsed case-sensitively into a Column member. A numeric string such as
            // "4" also succeeds, whether or not a member carries that value.
            if (!Enum.TryParse(fieldName, out ProductWizardSearchResultingListStructureLegacy.Column e))
            {
                // Anything that fails to parse, null and empty included, throws a bare
                // ArgumentException.
                throw new ArgumentException();
            }

            return new EqualCondition(e, value);
        }
        #endregion Methods
    }
}
