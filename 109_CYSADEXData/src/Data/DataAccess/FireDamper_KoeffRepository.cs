/*
 * Internal repository type that has only an empty parameterless constructor and no other members.
 */
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;

namespace Data.DataAccess
{
	internal class FireDamper_KoeffRepository
	{
		public FireDamper_KoeffRepository()
		{
		}
	}
}
