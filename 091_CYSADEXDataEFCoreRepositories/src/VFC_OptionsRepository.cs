namespace CYSADEX.Data.EFCore.Repositories
{
    using DataAccess.Interfaces;
    using DataConditions.Interfaces;
    using Models;
    using System.Collections.Generic;

    /// <summary>
    /// The VFC_OptionsRepository class
    /// </summary>
    /// <seealso cref="BaseRepository{VFC_Options}" />
    /// <seealso cref="IVFC_OptionsRepository" />
    public class VFC_OptionsRepository : BaseRepository<VFC_Options>, IVFC_OptionsRepository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="VFC_OptionsRepository"/> class.
        /// </summary>
        /// <param name="dbContext">The database context.</param>
        public VFC_OptionsRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// Gets the all.
        /// </summary>
        /// <seealso cref="IRepository{T}.GetAll"/>
        public new IEnumerable<VFC_OptionsLegacy> GetAll()
        {
            // Declared with new, so calls through a BaseRepository reference reach the base GetAll
            // instead.
            return base.GetAll();
        }

        /// <summary>
        /// Wheres the specified conditions.
        /// </summary>
        /// <seealso cref="IRepository{T}.Where"/>
        public new IEnumerable<VFC_OptionsLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }
    }
}
