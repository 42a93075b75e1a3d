/*
 * Adds nothing to the base repository for Min_Max_Filter_Values and implements no repository
 * interface, so every query is inherited.
 */
using CYSADEX.Data.EFCore.Interfaces;
using CYSADEX.Data.Models;
using System.Linq.Expressions;

namespace CYSADEX.Data.EFCore.Repositories
{
	public partial class Min_Max_Filter_ValuesRepository : BaseRepository<Min_Max_Filter_Values>
	{
		public Min_Max_Filter_ValuesRepository(CysadexCoreDbContext dbContext) : base(dbContext)
		{
		}
	}
}
