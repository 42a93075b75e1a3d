using System;
using System.Collections.Generic;
using System.Data;
using System.ComponentModel;
using System.Linq;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataCollections;

namespace CYSADEX.Data.Models
{
	public class ELNOLOR_AccessoriesLegacy : DataCollectionItem
	{
		#region construct ---------------------------------------

		[EditorBrowsable(EditorBrowsableState.Never)]
		public ELNOLOR_AccessoriesLegacy()
		{
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public ELNOLOR_AccessoriesLegacy (IDataReader rdr) : base (rdr)
		{
		}

		#endregion

		#region collection --------------------------------------
		private static string sql = string.Format("select {0} from [dbo].[ELNOLOR_Accessories]", string.Join(", ", Enum.GetNames(typeof(Column))));

		internal static DataCollection<ELNOLOR_AccessoriesLegacy> GetList(System.Data.Common.DbConnection cn)
		{
			return new DataCollection<ELNOLOR_AccessoriesLegacy>(sql, cn);
		}
		internal static DataCollection<ELNOLOR_AccessoriesLegacy> GetList(IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
		{
			return new DataCollection<ELNOLOR_AccessoriesLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		#endregion

		#region constants ---------------------------------------

		public enum Column
		{
			identifier,
			type,
			name,
			Comment,
			sort,
			main_type,
			sub_type,
			display_name,
			space_consuming_in_controlbox,
			space_in_r,
			space_in_k,
			count_relay,
			display_relevant,
			additional_text,
			space_reserve,
			net_space_in_r,
			net_space_in_k,
		}
		#endregion

		#region methods  ---------------------------------------
		/// <summary>
		/// Gets a single [ELNOLOR_Accessories] based on its primary key from the database.
		/// </summary>
		internal static ELNOLOR_AccessoriesLegacy GetByKey(string identifier, System.Data.Common.DbConnection cn)
		{
			return GetList(new AndCondition(new List<IWhereCondition> {new EqualCondition(Column.identifier, identifier), }.ToArray()), cn).First();
		}
		#endregion

		#region properties

		/// <summary>
		/// Wraps the database column [ELNOLOR_Accessories].[identifier]
		/// </summary>
		[DisplayName("identifier")]
		public virtual string identifier
		{
			get {return GetStringValue((int)Column.identifier);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [ELNOLOR_Accessories].[type]
		/// </summary>
		[DisplayName("type")]
		public virtual string type
		{
			get {return GetStringValue((int)Column.type);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [ELNOLOR_Accessories].[name]
		/// </summary>
		[DisplayName("name")]
		public virtual string name
		{
			get {return GetStringValue((int)Column.name);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [ELNOLOR_Accessories].[Comment]
		/// </summary>
		[DisplayName("Comment")]
		public virtual string Comment
		{
			get {return GetNullOrStringValue((int)Column.Comment);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [ELNOLOR_Accessories].[sort]
		/// </summary>
		[DisplayName("sort")]
		public virtual string sort
		{
			get {return GetNullOrStringValue((int)Column.sort);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [ELNOLOR_Accessories].[main_type]
		/// </summary>
		[DisplayName("main_type")]
		public virtual string main_type
		{
			get {return GetNullOrStringValue((int)Column.main_type);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [ELNOLOR_Accessories].[sub_type]
		/// </summary>
		[DisplayName("sub_type")]
		public virtual string sub_type
		{
			get {return GetNullOrStringValue((int)Column.sub_type);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [ELNOLOR_Accessories].[display_name]
		/// </summary>
		[DisplayName("display_name")]
		public virtual string display_name
		{
			get {return GetNullOrStringValue((int)Column.display_name);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [ELNOLOR_Accessories].[space_consuming_in_controlbox]
		/// </summary>
		[DisplayName("space_consuming_in_controlbox")]
		public virtual string space_consuming_in_controlbox
		{
			get {return GetNullOrStringValue((int)Column.space_consuming_in_controlbox);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [ELNOLOR_Accessories].[space_in_r]
		/// </summary>
		[DisplayName("space_in_r")]
		public virtual string space_in_r
		{
			get {return GetNullOrStringValue((int)Column.space_in_r);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [ELNOLOR_Accessories].[space_in_k]
		/// </summary>
		[DisplayName("space_in_k")]
		public virtual string space_in_k
		{
			get {return GetNullOrStringValue((int)Column.space_in_k);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [ELNOLOR_Accessories].[count_relay]
		/// </summary>
		[DisplayName("count_relay")]
		public virtual string count_relay
		{
			get {return GetNullOrStringValue((int)Column.count_relay);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [ELNOLOR_Accessories].[display_relevant]
		/// </summary>
		[DisplayName("display_relevant")]
		public virtual string display_relevant
		{
			get {return GetNullOrStringValue((int)Column.display_relevant);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [ELNOLOR_Accessories].[additional_text]
		/// </summary>
		[DisplayName("additional_text")]
		public virtual string additional_text
		{
			get {return GetNullOrStringValue((int)Column.additional_text);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [ELNOLOR_Accessories].[space_reserve]
		/// </summary>
		public virtual string space_reserve
		{
			get {return GetNullOrStringValue((int)Column.space_reserve);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [ELNOLOR_Accessories].[net_space_in_r]
		/// </summary>
		public virtual string net_space_in_r
		{
			get {return GetNullOrStringValue((int)Column.net_space_in_r);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [ELNOLOR_Accessories].[net_space_in_k]
		/// </summary>
		public virtual string net_space_in_k
		{
			get {return GetNullOrStringValue((int)Column.net_space_in_k);}
			set { }
		}
		#endregion
	}
}
