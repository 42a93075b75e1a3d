namespace CYSADEX.Data.EFCore.Repositories
{
    using DataAccess.Interfaces;
    using DataConditions.Interfaces;
    using Models;
    using System.Collections.Generic;

    /// <summary>
    /// The TJN_KorrekturwerteRepository class
    /// </summary>
    /// <seealso cref="BaseRepository{TJN_Korrekturwerte}" />
    /// <seealso cref="ITJN_KorrekturwerteRepository" />
    public class TJN_KorrekturwerteRepository : BaseRepository<TJN_Korrekturwerte>, ITJN_KorrekturwerteRepository
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="TJN_KorrekturwerteRepository"/> class.
        /// </summary>
        /// <param name="dbContext">The database context.</param>
        public TJN_KorrekturwerteRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// Gets the all.
        /// </summary>
        /// <seealso cref="IRepository{T}.GetAll"/>
        public new IEnumerable<TJN_KorrekturwerteLegacy> GetAll()
        {
            return base.GetAll();
        }

        /// <summary>
        /// Wheres the specified conditions.
        /// </summary>
        /// <seealso cref="IRepository{T}.Where"/>
        public new IEnumerable<TJN_KorrekturwerteLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Gets the by key.
        /// </summary>
        /// <param name="groesse">The groesse.</param>
        /// <param name="variante">The variante.</param>
        /// <param name="neigungswinkel">The neigungswinkel.</param>
        /// <seealso cref="ITJN_KorrekturwerteRepository.GetByKey(string, int, int)"/>
        public TJN_KorrekturwerteLegacy GetByKey(string groesse, int variante, int neigungswinkel)
        {
            // All three parts must match. groesse is compared as text, so "250" and "0250" are
            // different keys.
            return First(x => x.Groesse == groesse && x.Variante == variante && x.Neigungswinkel == neigungswinkel);
        }

        /// <summary>
        /// Gets the correction values.
        /// </summary>
        /// <param name="groesse">The size.</param>
        /// <param name="variante">The variant.</param>
        /// <param name="neigungswinkel">The tilt angle.</param>
        public TJN_KorrekturwerteLegacy GetTJNKorrekturwerte(string groesse, string variante, int neigungswinkel)
        {
            // variante arrives as text but is compared to an int column. int.Parse uses the
            // current culture and throws on null, on non-numeric text and on values beyond Int32:
            // "03" becomes 3, while "3a" fails before any query runs.
            int intVariante = int.Parse(variante);
            // This uses FirstOrDefault where GetByKey uses First, so the two methods can report a
            // missing row differently.
            return FirstOrDefault(x => x.Groesse == groesse && x.Variante == intVariante && x.Neigungswinkel == neigungswinkel);
        }
    }
}
