/*
 * Reads ProductWizardSearch_2_SilencerVariantsLegacy rows by forwarding GetAll, Where and GetByKey
 * to the model, each call with a connection from CreateConnection. GetCondition maps a field name
 * onto the model's Column enum and wraps it in an EqualCondition, which Where can then apply.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class ProductWizardSearch_2_SilencerVariantsRepository : Repository<ProductWizardSearch_2_SilencerVariantsLegacy>, IProductWizardSearch_2_SilencerVariantsRepository
    {
        public override IEnumerable<ProductWizardSearch_2_SilencerVariantsLegacy> GetAll()
        {
            return ProductWizardSearch_2_SilencerVariantsLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<ProductWizardSearch_2_SilencerVariantsLegacy> Where(IWhereCondition whereCondition)
        {
            return ProductWizardSearch_2_SilencerVariantsLegacy.GetList(whereCondition, CreateConnection());
        }

        public virtual ProductWizardSearch_2_SilencerVariantsLegacy GetByKey(int id)
        {
            return ProductWizardSearch_2_SilencerVariantsLegacy.GetByKey(id, CreateConnection());
        }

        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            ProductWizardSearch_2_SilencerVariantsLegacy.Column field;
            // A name matches only if it spells a Column member in the same case. Null or unknown
            // names fail, but a numeric string parses to that enum value.
            if (!Enum.TryParse(fieldName, out field))
            {
                throw new ArgumentException();
            }

            // The value is not converted to the column's type here; EqualCondition receives it
            // exactly as given.
            return new EqualCondition(field, value);
        }
    }
}
