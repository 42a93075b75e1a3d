namespace CYSADEX.Data.EFCore.Repositories
{
    using DataAccess.Interfaces;
    using DataConditions.Interfaces;
    using Models;
    using System.Collections.Generic;

    /// <summary>
    /// The VH1Repository class
    /// </summary>
    /// <seealso cref="BaseRepository{VH1}" />
    /// <seealso cref="IVH1Repository" />
    public class VH1Repository : BaseRepository<VH1>, IVH1Repository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="VH1Repository"/> class.
        /// </summary>
        /// <param name="dbContext">The database context.</param>
        public VH1Repository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// Gets the all.
        /// </summary>
        /// <seealso cref="IRepository{T}.GetAll"/>
        public new IEnumerable<VH1Legacy> GetAll()
        {
            // Declared with new, so a caller typed as BaseRepository reaches the base GetAll
            // instead.
            return base.GetAll();
        }

        /// <summary>
        /// Wheres the specified conditions.
        /// </summary>
        /// <seealso cref="IRepository{T}.Where"/>
        public new IEnumerable<VH1Legacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Gets the specified market area.
        /// </summary>
        /// <param name="marketArea">The market area.</param>
        /// <param name="serie">The serie.</param>
        /// <param name="a_TYP">The a typ.</param>
        /// <seealso cref="IVH1Repository.Get(string, string, double)"/>
        /// <seealso cref="IVH1Repository.Get(string, string, double)"/>
        public VH1Legacy Get(string marketArea, string serie, double a_TYP)
        {
            // A_TYP is a double compared with ==, so only an exactly equal stored value matches:
            // 0.1 + 0.2 does not equal 0.3. This goes through FirstOrDefault, where GetByKey uses
            // First.
            return FirstOrDefault(x => x.MarketArea == marketArea && x.Serie == serie && x.A_TYP == a_TYP);
        }

        /// <summary>
        /// Gets the by key.
        /// </summary>
        /// <param name="iD">The i d.</param>
        /// <param name="sERIE">The s e r i e.</param>
        /// <param name="marketArea">The market area.</param>
        /// <param name="valid">if set to <c>true</c> [valid].</param>
        /// <param name="a_TYP">The a typ.</param>
        /// <seealso cref="IVH1Repository.GetByKey(int, string, string, bool, double)"/>
        /// <seealso cref="IVH1Repository.GetByKey(int, string, string, bool, double)"/>
        public VH1Legacy GetByKey(int iD, string sERIE, string marketArea, bool valid, double a_TYP)
        {
            // All five values must match, including Valid, so a row stored with Valid false is not
            // found when true is passed. A_TYP needs the same exact double match as in Get.
            return First(x => x.Id == iD && x.Serie == sERIE && x.MarketArea == marketArea && x.Valid == valid && x.A_TYP == a_TYP);
        }
    }
}
