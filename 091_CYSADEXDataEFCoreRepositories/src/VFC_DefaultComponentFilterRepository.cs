namespace CYSADEX.Data.EFCore.Repositories
{
    using DataAccess.Interfaces;
    using DataConditions.Interfaces;
    using Models;
    using System.Collections.Generic;

    /// <summary>
    /// The VFC_DefaultComponentFilterRepository class
    /// </summary>
    /// <seealso cref="BaseRepository{VFC_DefaultComponentFilter}" />
    /// <seealso cref="IVFC_DefaultComponentFilterRepository" />
    public class VFC_DefaultComponentFilterRepository : BaseRepository<VFC_DefaultComponentFilter>, IVFC_DefaultComponentFilterRepository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="VFC_DefaultComponentFilterRepository"/> class.
        /// </summary>
        /// <param name="dbContext">The database context.</param>
        public VFC_DefaultComponentFilterRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// Gets the all.
        /// </summary>
        /// <seealso cref="IRepository{T}.GetAll"/>
        public new IEnumerable<VFC_DefaultComponentFilterLegacy> GetAll()
        {
            // Declared with new, so which GetAll runs depends on the static type the caller holds.
            return base.GetAll();
        }

        /// <summary>
        /// Wheres the specified conditions.
        /// </summary>
        /// <seealso cref="IRepository{T}.Where"/>
        public new IEnumerable<VFC_DefaultComponentFilterLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Gets the by key.
        /// </summary>
        /// <param name="series">The series.</param>
        /// <param name="controlComponent">The control component.</param>
        /// <seealso cref="IVFC_DefaultComponentFilterRepository.GetByKey(string, string)"/>
        /// <seealso cref="IVFC_DefaultComponentFilterRepository.GetByKey(string, string)"/>
        public VFC_DefaultComponentFilterLegacy GetByKey(string series, string controlComponent)
        {
            // series and controlComponent must both match. There is no fallback to a row keyed by
            // the series alone.
            return First(x => x.Series == series && x.ControlComponent == controlComponent);
        }
    }
}
