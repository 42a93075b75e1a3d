/*
 * Serves ProductWizardSearch_3_ControlComponentsLegacy rows by passing each request, together with
 * a connection from the inherited CreateConnection, to the model's static GetList or GetByKey.
 * GetCondition builds the IWhereCondition that Where expects from a column name and a value, so a
 * filtered read is GetCondition followed by Where.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class ProductWizardSearch_3_ControlComponentsRepository : Repository<ProductWizardSearch_3_ControlComponentsLegacy>, IProductWizardSearch_3_ControlComponentsRepository
    {
        #region Methods

        /// <summary>
        /// Gets all entities.
        /// </summary>
        /// <returns>All entities.</returns>
        public override IEnumerable<ProductWizardSearch_3_ControlComponentsLegacy> GetAll()
        {
            return ProductWizardSearch_3_ControlComponentsLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets multiple entities by conditions.
        /// </summary>
        /// <param name="whereCondition">Post conditions to filter the results.</param>
        /// <returns>Entities.</returns>
        public override IEnumerable<ProductWizardSearch_3_ControlComponentsLegacy> Where(IWhereCondition whereCondition)
        {
            return ProductWizardSearch_3_ControlComponentsLegacy.GetList(whereCondition, CreateConnection());
        }

        public virtual ProductWizardSearch_3_ControlComponentsLegacy GetByKey(int id)
        {
            return ProductWizardSearch_3_ControlComponentsLegacy.GetByKey(id, CreateConnection());
        }

        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // Enum.TryParse requires an exact-case Column member name. It also turns a numeric
            // string such as "9" into a Column, whether or not that value is defined.
            if (!Enum.TryParse(fieldName, out ProductWizardSearch_3_ControlComponentsLegacy.Column e))
            {
                // Null, empty or unmatched names throw an ArgumentException with no message.
                throw new ArgumentException();
            }

            return new EqualCondition(e, value);
        }
        #endregion Methods
    }
}
