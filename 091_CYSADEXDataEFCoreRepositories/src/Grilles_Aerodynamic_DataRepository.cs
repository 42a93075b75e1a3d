/*
 * Repository for grille aerodynamic data with the same shape as the acoustic one: passthrough
 * listing and condition queries, a lookup by Id, and a factory that turns a column name into an
 * EqualCondition.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;


namespace CYSADEX.Data.EFCore.Repositories
{
    public class Grilles_Aerodynamic_DataRepository : BaseRepository<Grilles_Aerodynamic_Data>, IGrilles_Aerodynamic_DataRepository
    {
        public Grilles_Aerodynamic_DataRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        public IEnumerable<Grilles_Aerodynamic_DataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<Grilles_Aerodynamic_DataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// The Id is the only filter, and the base First does the search.
        /// </summary>
        public Grilles_Aerodynamic_DataLegacy GetByKey(int id)
        {
            return First(x => x.Id == id);
        }

        /// <summary>
        /// The value goes to EqualCondition unconverted as an IConvertible. Only the column name is
        /// checked here, and an ArgumentException is thrown when it names no Column member.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            if (!Enum.TryParse(fieldName, out Grilles_Aerodynamic_DataLegacy.Column fieldNameEnum))
            {
                throw new ArgumentException();
            }

            return new EqualCondition(fieldNameEnum, value);
        }
    }
}
