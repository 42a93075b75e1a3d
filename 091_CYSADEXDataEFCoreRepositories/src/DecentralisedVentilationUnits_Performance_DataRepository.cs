/*
 * Repository for DecentralisedVentilationUnits_Performance_Data rows that, besides the
 * Legacy-typed GetAll and Where, turns field names into equality conditions through the Legacy
 * type's Column enum, which is what lets the base GetSpecialFilter build its filter here.
 */
namespace CYSADEX.Data.EFCore.Repositories
{
    using System;
    using System.Collections.Generic;
    using DataAccess.Interfaces;
    using DataConditions.Implementations;
    using DataConditions.Interfaces;
    using Models;



    public class DecentralisedVentilationUnits_Performance_DataRepository : BaseRepository<DecentralisedVentilationUnits_Performance_Data>, IDecentralisedVentilationUnits_Performance_DataRepository
    {
        public DecentralisedVentilationUnits_Performance_DataRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        { }

        public new IEnumerable<DecentralisedVentilationUnits_Performance_DataLegacy> GetAll()
        {
            return base.GetAll();
        }

        /// <summary>
        /// Condition queries get the base Valid filter unless the condition constrains validity
        /// itself.
        /// </summary>
        public new IEnumerable<DecentralisedVentilationUnits_Performance_DataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            // Enum.TryParse here is case-sensitive and also accepts numeric text; any other name
            // throws ArgumentException. GetSpecialFilter succeeds only if the enum has a member
            // named Active or Valid.
            if (!Enum.TryParse(fieldName, out DecentralisedVentilationUnits_Performance_DataLegacy.Column column))
                throw new ArgumentException();

            return new EqualCondition(column, value);
        }
    }
}
