namespace CYSADEX.Data.EFCore.Repositories
{
    using DataAccess.Interfaces;
    using DataConditions.Interfaces;
    using Models;
    using System.Collections.Generic;

    /// <summary>
    /// The VFC_ComponentsForSeriesRepository class
    /// </summary>
    /// <seealso cref="BaseRepository{VFC_ComponentsForSeries}" />
    /// <seealso cref="IVFC_ComponentsForSeriesRepository" />
    public class VFC_ComponentsForSeriesRepository : BaseRepository<VFC_ComponentsForSeries>, IVFC_ComponentsForSeriesRepository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="VFC_ComponentsForSeriesRepository"/> class.
        /// </summary>
        /// <param name="dbContext">The database context.</param>
        public VFC_ComponentsForSeriesRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// Gets the all.
        /// </summary>
        /// <seealso cref="IRepository{T}.GetAll"/>
        public new IEnumerable<VFC_ComponentsForSeriesLegacy> GetAll()
        {
            // new hides the base GetAll. The call still runs the base query, and only the declared
            // element type changes to the Legacy model.
            return base.GetAll();
        }

        /// <summary>
        /// Wheres the specified conditions.
        /// </summary>
        /// <seealso cref="IRepository{T}.Where"/>
        public new IEnumerable<VFC_ComponentsForSeriesLegacy> Where(IWhereCondition conditions)
        {
            // This repository has no key lookup, so conditions are the only way to filter it.
            return base.Where(conditions);
        }
    }
}
