/*
 * Reads Products_Weight_Data records through the base repository, with no lookup by key. It
 * overrides how a filter is built from a field name given as text.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using Microsoft.EntityFrameworkCore;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
	public class Products_Weight_DataRepository : BaseRepository<Products_Weight_Data>, IProducts_Weight_DataRepository
	{
		public Products_Weight_DataRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

		public new IEnumerable<Products_Weight_DataLegacy> GetAll()
		{
			return base.GetAll();
		}

		public new IEnumerable<Products_Weight_DataLegacy> Where(IWhereCondition conditions)
		{
			return base.Where(conditions);
		}

		/// <summary>
		/// Parses the field name into the typed Column. An unknown name throws ArgumentException.
		/// Otherwise it builds an EqualCondition comparing that column with the value, for use with
		/// Where.
		/// </summary>
		public override IWhereCondition GetCondition(string fieldName, IConvertible value)
		{
			Products_Weight_DataLegacy.Column column;
			var success = Products_Weight_DataLegacy.Column.TryParse(fieldName, out column);
			if (!success)
			{
				throw new ArgumentException();
			}
			else
			{
				return new Data.DataConditions.Implementations.EqualCondition(column, value);
			}
		}
	}
}
