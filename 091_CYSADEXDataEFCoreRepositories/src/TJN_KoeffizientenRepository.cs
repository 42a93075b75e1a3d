namespace CYSADEX.Data.EFCore.Repositories
{
    using DataAccess.Interfaces;
    using DataConditions.Interfaces;
    using Models;
    using System.Collections.Generic;
    using System.Linq;

    /// <summary>
    /// The TJN_KoeffizientenRepository class
    /// </summary>
    /// <seealso cref="BaseRepository{TJN_Koeffizienten}" />
    /// <seealso cref="ITJN_KoeffizientenRepository" />
    public class TJN_KoeffizientenRepository : BaseRepository<TJN_Koeffizienten>, ITJN_KoeffizientenRepository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="TJN_KoeffizientenRepository"/> class.
        /// </summary>
        /// <param name="dbContext">The database context.</param>
        public TJN_KoeffizientenRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// Gets the all.
        /// </summary>
        /// <seealso cref="IRepository{T}.GetAll"/>
        public new IEnumerable<TJN_KoeffizientenLegacy> GetAll()
        {
            // Declared with new, so only callers typed as this class or its interface get this
            // overload. GetTJNKoeffizientenData reads through it and keeps the first row. No
            // ordering is applied, so the database decides which row that is, and an empty table
            // gives null.
            return base.GetAll();
        }

        /// <summary>
        /// Wheres the specified conditions.
        /// </summary>
        /// <seealso cref="IRepository{T}.Where"/>
        public new IEnumerable<TJN_KoeffizientenLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Gets the first coefficient data record.
        /// </summary>
        public TJN_KoeffizientenLegacy GetTJNKoeffizientenData() => GetAll().FirstOrDefault();
    }
}
