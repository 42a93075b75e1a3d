/*
 * Reads Particulate_Diffusers_Data records through the base repository. It also overrides how a
 * filter is built from a field name given as text, producing an equality condition that callers
 * can pass to Where.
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
	public class Particulate_Diffusers_DataRepository : BaseRepository<Particulate_Diffusers_Data>, IParticulate_Diffusers_DataRepository
	{
		public Particulate_Diffusers_DataRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

		public new IEnumerable<Particulate_Diffusers_DataLegacy> GetAll()
		{
			return base.GetAll();
		}

		public new IEnumerable<Particulate_Diffusers_DataLegacy> Where(IWhereCondition conditions)
		{
			return base.Where(conditions);
		}

		public Particulate_Diffusers_DataLegacy GetByKey(int id)
		{
			return First(x => x.Id == id);
		}

		/// <summary>
		/// Parses the field name into the typed Column. A name that does not parse throws
		/// ArgumentException. Otherwise it builds an EqualCondition that compares that column with
		/// the given value.
		/// </summary>
		public override IWhereCondition GetCondition(string fieldName, IConvertible value)
		{
			Particulate_Diffusers_DataLegacy.Column column;
			var success = Particulate_Diffusers_DataLegacy.Column.TryParse(fieldName, out column);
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
