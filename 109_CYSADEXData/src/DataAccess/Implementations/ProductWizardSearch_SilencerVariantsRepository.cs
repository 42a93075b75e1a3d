/*
 * Reads ProductWizardSearch_SilencerVariantsLegacy rows through the model's static GetList and
 * GetByKey, handing each call a connection obtained from CreateConnection at that moment. A caller
 * filters by first asking GetCondition for an IWhereCondition on one named column and a value,
 * then passing it to Where.
 */
using System;
using System.Collections.Generic;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class ProductWizardSearch_SilencerVariantsRepository : Repository<ProductWizardSearch_SilencerVariantsLegacy>, IProductWizardSearch_SilencerVariantsRepository
    {
        #region Methods

        /// <summary>
        /// Gets all entities.
        /// </summary>
        /// <returns>All entities.</returns>
        public override IEnumerable<ProductWizardSearch_SilencerVariantsLegacy> GetAll()
        {
            return ProductWizardSearch_SilencerVariantsLegacy.GetList(CreateConnection());
        }

        /// <summary>
        /// Gets multiple entities by conditions.
        /// </summary>
        /// <param name="whereCondition">Post conditions to filter the results.</param>
        /// <returns>Entities.</returns>
        public override IEnumerable<ProductWizardSearch_SilencerVariantsLegacy> Where(IWhereCondition whereCondition)
        {
            // The condition goes through unchanged, so one from GetCondition fits directly.
            return ProductWizardSearch_SilencerVariantsLegacy.GetList(whereCondition, CreateConnection());
        }

        public virtual ProductWizardSearch_SilencerVariantsLegacy GetByKey(int id)
        {
            return ProductWizardSearch_SilencerVariantsLegacy.GetByKey(id, CreateConnection());
        }

        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // Names are parsed case-sensitively into Column; numeric strings such as "12" parse as
            // well.
            if (!Enum.TryParse(fieldName, out ProductWizardSearch_SilencerVariantsLegacy.Column e))
            {
                // A failed parse, null or empty input included, throws an ArgumentException
                // without a message.
                throw new ArgumentException();
            }

            return new EqualCondition(e, value);
        }
        #endregion Methods
    }
}
