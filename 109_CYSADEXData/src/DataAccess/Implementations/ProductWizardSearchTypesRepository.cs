/*
 * Reads ProductWizardSearchTypesLegacy rows by forwarding to the model's static GetList and
 * GetByKey with a connection from CreateConnection. GetCondition resolves a field name into the
 * model's Column enum and wraps it with a value in an EqualCondition for Where.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class ProductWizardSearchTypesRepository : Repository<ProductWizardSearchTypesLegacy>, IProductWizardSearchTypesRepository
    {
        public override IEnumerable<ProductWizardSearchTypesLegacy> GetAll()
        {
            return ProductWizardSearchTypesLegacy.GetList(CreateConnection());
        }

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
            ProductWizardSearchTypesLegacy.Column field;
            // Case-sensitive parse: for a null name, a misspelling or a name that differs only in
            // case, the method throws below instead of returning a condition.
            if (!Enum.TryParse(fieldName, out field))
            {
                throw new ArgumentException();
            }

            // The value stays as the caller supplied it; the condition only pairs it with the
            // resolved column.
            return new EqualCondition(field, value);
        }
    }
}
