/*
 * Reads ProductWizardSelectionCriteriaLegacy rows through the model's static loaders, each call
 * with a connection from CreateConnection. GetCondition resolves a field name against the model's
 * Column enum into an EqualCondition that can be passed to Where.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class ProductWizardSelectionCriteriaRepository : Repository<ProductWizardSelectionCriteriaLegacy>, IProductWizardSelectionCriteriaRepository
    {
        public override IEnumerable<ProductWizardSelectionCriteriaLegacy> GetAll()
        {
            return ProductWizardSelectionCriteriaLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<ProductWizardSelectionCriteriaLegacy> Where(IWhereCondition whereCondition)
        {
            return ProductWizardSelectionCriteriaLegacy.GetList(whereCondition, CreateConnection());
        }

        public virtual ProductWizardSelectionCriteriaLegacy GetByKey(int id)
        {
            return ProductWizardSelectionCriteriaLegacy.GetByKey(id, CreateConnection());
        }

        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            ProductWizardSelectionCriteriaLegacy.Column field;
            // A name only resolves if it matches a Column member exactly, case included. A null
            // name fails, and a numeric string such as "5" parses as that value.
            if (!Enum.TryParse(fieldName, out field))
            {
                // No message is given, so the caller sees only the exception type.
                throw new ArgumentException();
            }

            return new EqualCondition(field, value);
        }
    }
}
