/*
 * Reads ProductWizardSearch_1_TypesLegacy rows through the model's static loaders, giving each
 * call its own connection from CreateConnection. GetCondition resolves a field name through the
 * model's Column enum into an equality condition that Where can consume.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class ProductWizardSearch_1_TypesRepository : Repository<ProductWizardSearch_1_TypesLegacy>, IProductWizardSearch_1_TypesRepository
    {
        public override IEnumerable<ProductWizardSearch_1_TypesLegacy> GetAll()
        {
            return ProductWizardSearch_1_TypesLegacy.GetList(CreateConnection());
        }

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
            ProductWizardSearch_1_TypesLegacy.Column field;
            // The name is matched case-sensitively against the Column members. A numeric string
            // such as "3" also succeeds as that underlying value, while null fails.
            if (!Enum.TryParse(fieldName, out field))
            {
                // This ArgumentException is thrown without a message or a parameter name.
                throw new ArgumentException();
            }

            return new EqualCondition(field, value);
        }
    }
}
