/*
 * Reads Photos records through the base repository: GetAll and Where return the Legacy type, and
 * GetByKey finds one photo by Id with the base First helper.
 */
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using Microsoft.EntityFrameworkCore;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
	public class PhotosRepository : BaseRepository<Photos>, IPhotosRepository
	{
		public PhotosRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

		public new IEnumerable<PhotosLegacy> GetAll()
		{
			return base.GetAll();
		}

		public new IEnumerable<PhotosLegacy> Where(IWhereCondition conditions)
		{
			return base.Where(conditions);
		}

		public PhotosLegacy GetByKey(int iD)
		{
			return First(x => x.Id == iD);
		}
	}
}
