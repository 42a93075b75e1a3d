/*
 * Gives Legacy-typed access to Products_Weight_Data. It also turns a field name and a value into
 * an equality condition for filtering.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    /// <summary>
    /// Repository handling specific queries for the Products_Weight_Data entity
    /// </summary>
    public class Products_Weight_DataRepository : BaseRepository<Products_Weight_Data>, IProducts_Weight_DataRepository
        {
        public Products_Weight_DataRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<Products_Weight_DataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<Products_Weight_DataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Maps fieldName onto a Products_Weight_DataLegacy.Column member and wraps that column and
        /// value in an EqualCondition. A name that matches no member throws an ArgumentException
        /// with no message.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
            {
            Products_Weight_DataLegacy.Column col;
            // This Enum.TryParse overload is case-sensitive, and a numeric string such as "2" also
            // parses.
            if (!Enum.TryParse(fieldName, out col))
                {
                throw new ArgumentException();
                }

            return new EqualCondition(col, value);
            }
        }
} 
