/*
 * Maps rows of the SmokeExtractDampers_Acoustic_Data table to read-only objects built on
 * DataCollectionItem. The nested Column enum is the one list of columns: the static query selects
 * its names in declaration order, and each property reads its value by casting its Column member
 * to an int index, so a column's position in the enum and in the select list always agree. GetList
 * runs that query, optionally with a where condition appended, and GetByKey narrows it to one Id.
 * Property setters do nothing, so values come only from the row data.
 */
namespace CYSADEX.Data.Models
{
	using CYSADEX.Data.DataCollections;
	using CYSADEX.Data.DataConditions.Implementations;
	using CYSADEX.Data.DataConditions.Interfaces;
	using CYSADEX.Data.Utils;
	using System.Collections.Generic;
	using System.ComponentModel;
	using System.Data.Common;
	using System.Linq;
	
	/// <summary>
	/// Instances are created by DataCollection&lt;T&gt;, which GetList hands the query text and
	/// connection; the class has no instance fields and reads each value through the base class
	/// accessors.
	/// </summary>
	public class SmokeExtractDampers_Acoustic_DataLegacy : DataCollectionItem
	{
		/// <summary>
		/// Hidden from IntelliSense by EditorBrowsable; an instance made this way is given no
		/// reader.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public SmokeExtractDampers_Acoustic_DataLegacy()
		{
		
		}
		
		/// <summary>
		/// Passes the data reader to the DataCollectionItem base, whose accessors the properties
		/// call with Column indexes.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public SmokeExtractDampers_Acoustic_DataLegacy(System.Data.IDataReader rdr)
			: base(rdr)
		{
		}
		
		#region columns
		/// <summary>
		/// Values run from Id at 0 to K at 38 and also serve as read indexes; for example,
		/// InstallationType is 2 and is the third name in the select list. Adding, removing or
		/// reordering a member changes both the query and every later index. Each name must match a
		/// column of the table, because it is sent to the database as written.
		/// </summary>
		public enum Column
		{
			Id,
			Type,
			InstallationType,
			Grille,
			Size,
			H,
			B,
			Cv0,
			ZetaOpen,
			CircularOrSquare,
			Asize,
			Damper_h,
			Afree,
			BladeCount,
			FutureUse,
			OffsetDL,
			K1DeltaP,
			K2DeltaP,
			K1_63,
			K2_63,
			K1_125,
			K2_125,
			K1_250,
			K2_250,
			K1_500,
			K2_500,
			K1_1K,
			K2_1K,
			K1_2K,
			K2_2K,
			K1_4K,
			K2_4K,
			K1_8K,
			K2_8K,
			K1_LWA,
			K2_LWA,
			Rw,
			X,
			K,
		}
		#endregion
		
		/// <summary>
		/// This is the key column that GetByKey filters on, and it is read as a non-nullable int.
		/// </summary>
		[DisplayName("Id")]
		public virtual int Id
		{
			get
			{
				return GetNonNullableValue<int>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.Id);
			}

			// The empty setter discards any assigned value, so the getter keeps returning the row
			// value; the same holds for every property in this class.
			set
			{
			}			
		}
		/// <summary>
		/// Type, InstallationType, Grille, Size and CircularOrSquare are the string columns, read
		/// through GetStringValue.
		/// </summary>
		[DisplayName("Type")]
		
		public virtual string Type
		{
			get
			{
				return GetStringValue((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.Type);
			}

			set
			{
			}			
		}
		[DisplayName("InstallationType")]
		
		public virtual string InstallationType
		{
			get
			{
				return GetStringValue((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.InstallationType);
			}

			set
			{
			}			
		}
		[DisplayName("Grille")]
		
		public virtual string Grille
		{
			get
			{
				return GetStringValue((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.Grille);
			}

			set
			{
			}			
		}
		[DisplayName("Size")]
		
		public virtual string Size
		{
			get
			{
				return GetStringValue((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.Size);
			}

			set
			{
			}			
		}
		/// <summary>
		/// H, B, Damper_h, BladeCount and OffsetDL are read as non-nullable int, while the area and
		/// coefficient columns are read as double.
		/// </summary>
		[DisplayName("H")]
		
		public virtual int H
		{
			get
			{
				return GetNonNullableValue<int>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.H);
			}

			set
			{
			}			
		}
		[DisplayName("B")]
		
		public virtual int B
		{
			get
			{
				return GetNonNullableValue<int>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.B);
			}

			set
			{
			}			
		}
		[DisplayName("Cv0")]
		
		public virtual double Cv0
		{
			get
			{
				return GetNonNullableValue<double>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.Cv0);
			}

			set
			{
			}			
		}
		[DisplayName("ZetaOpen")]
		
		public virtual double ZetaOpen
		{
			get
			{
				return GetNonNullableValue<double>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.ZetaOpen);
			}

			set
			{
			}			
		}
		[DisplayName("CircularOrSquare")]
		
		public virtual string CircularOrSquare
		{
			get
			{
				return GetStringValue((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.CircularOrSquare);
			}

			set
			{
			}			
		}
		[DisplayName("Asize")]
		
		public virtual double Asize
		{
			get
			{
				return GetNonNullableValue<double>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.Asize);
			}

			set
			{
			}			
		}
		[DisplayName("Damper_h")]
		
		public virtual int Damper_h
		{
			get
			{
				return GetNonNullableValue<int>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.Damper_h);
			}

			set
			{
			}			
		}
		[DisplayName("Afree")]
		
		public virtual double Afree
		{
			get
			{
				return GetNonNullableValue<double>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.Afree);
			}

			set
			{
			}			
		}
		[DisplayName("BladeCount")]
		
		public virtual int BladeCount
		{
			get
			{
				return GetNonNullableValue<int>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.BladeCount);
			}

			set
			{
			}			
		}
		/// <summary>
		/// FutureUse, X and K are the only nullable properties; they are typed int? and read
		/// through GetNullableValue.
		/// </summary>
		[DisplayName("FutureUse")]
		
		public virtual int? FutureUse
		{
			get
			{
				return this.GetNullableValue<int>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.FutureUse);
			}

			set
			{
			}			
		}
		[DisplayName("OffsetDL")]
		
		public virtual int OffsetDL
		{
			get
			{
				return GetNonNullableValue<int>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.OffsetDL);
			}

			set
			{
			}			
		}
		[DisplayName("K1DeltaP")]
		
		public virtual double K1DeltaP
		{
			get
			{
				return GetNonNullableValue<double>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.K1DeltaP);
			}

			set
			{
			}			
		}
		[DisplayName("K2DeltaP")]
		
		public virtual double K2DeltaP
		{
			get
			{
				return GetNonNullableValue<double>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.K2DeltaP);
			}

			set
			{
			}			
		}
		/// <summary>
		/// From here the K1 and K2 values come in pairs that share a suffix, running 63, 125, 250,
		/// 500, 1K, 2K, 4K, 8K and LWA, each read as a non-nullable double.
		/// </summary>
		[DisplayName("K1_63")]
		
		public virtual double K1_63
		{
			get
			{
				return GetNonNullableValue<double>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.K1_63);
			}

			set
			{
			}			
		}
		[DisplayName("K2_63")]
		
		public virtual double K2_63
		{
			get
			{
				return GetNonNullableValue<double>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.K2_63);
			}

			set
			{
			}			
		}
		[DisplayName("K1_125")]
		
		public virtual double K1_125
		{
			get
			{
				return GetNonNullableValue<double>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.K1_125);
			}

			set
			{
			}			
		}
		[DisplayName("K2_125")]
		
		public virtual double K2_125
		{
			get
			{
				return GetNonNullableValue<double>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.K2_125);
			}

			set
			{
			}			
		}
		[DisplayName("K1_250")]
		
		public virtual double K1_250
		{
			get
			{
				return GetNonNullableValue<double>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.K1_250);
			}

			set
			{
			}			
		}
		[DisplayName("K2_250")]
		
		public virtual double K2_250
		{
			get
			{
				return GetNonNullableValue<double>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.K2_250);
			}

			set
			{
			}			
		}
		[DisplayName("K1_500")]
		
		public virtual double K1_500
		{
			get
			{
				return GetNonNullableValue<double>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.K1_500);
			}

			set
			{
			}			
		}
		[DisplayName("K2_500")]
		
		public virtual double K2_500
		{
			get
			{
				return GetNonNullableValue<double>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.K2_500);
			}

			set
			{
			}			
		}
		[DisplayName("K1_1K")]
		
		public virtual double K1_1K
		{
			get
			{
				return GetNonNullableValue<double>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.K1_1K);
			}

			set
			{
			}			
		}
		[DisplayName("K2_1K")]
		
		public virtual double K2_1K
		{
			get
			{
				return GetNonNullableValue<double>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.K2_1K);
			}

			set
			{
			}			
		}
		[DisplayName("K1_2K")]
		
		public virtual double K1_2K
		{
			get
			{
				return GetNonNullableValue<double>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.K1_2K);
			}

			set
			{
			}			
		}
		[DisplayName("K2_2K")]
		
		public virtual double K2_2K
		{
			get
			{
				return GetNonNullableValue<double>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.K2_2K);
			}

			set
			{
			}			
		}
		[DisplayName("K1_4K")]
		
		public virtual double K1_4K
		{
			get
			{
				return GetNonNullableValue<double>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.K1_4K);
			}

			set
			{
			}			
		}
		[DisplayName("K2_4K")]
		
		public virtual double K2_4K
		{
			get
			{
				return GetNonNullableValue<double>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.K2_4K);
			}

			set
			{
			}			
		}
		[DisplayName("K1_8K")]
		
		public virtual double K1_8K
		{
			get
			{
				return GetNonNullableValue<double>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.K1_8K);
			}

			set
			{
			}			
		}
		[DisplayName("K2_8K")]
		
		public virtual double K2_8K
		{
			get
			{
				return GetNonNullableValue<double>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.K2_8K);
			}

			set
			{
			}			
		}
		[DisplayName("K1_LWA")]
		
		public virtual double K1_LWA
		{
			get
			{
				return GetNonNullableValue<double>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.K1_LWA);
			}

			set
			{
			}			
		}
		[DisplayName("K2_LWA")]
		
		public virtual double K2_LWA
		{
			get
			{
				return GetNonNullableValue<double>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.K2_LWA);
			}

			set
			{
			}			
		}
		/// <summary>
		/// Rw is a single double with no K1/K2 pair.
		/// </summary>
		[DisplayName("Rw")]
		
		public virtual double Rw
		{
			get
			{
				return GetNonNullableValue<double>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.Rw);
			}

			set
			{
			}			
		}
		[DisplayName("X")]
		
		public virtual int? X
		{
			get
			{
				return this.GetNullableValue<int>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.X);
			}

			set
			{
			}			
		}
		[DisplayName("K")]
		
		public virtual int? K
		{
			get
			{
				return this.GetNullableValue<int>((int) SmokeExtractDampers_Acoustic_DataLegacy.Column.K);
			}

			set
			{
			}			
		}
		
		/// <summary>
		/// Built once when the type is initialised. Enum.GetNames lists the member names in value
		/// order, so the text is select Id, Type, InstallationType, and so on through X, K from
		/// [SmokeExtractDampers_Acoustic_Data], with no where or order by clause.
		/// </summary>
		static string sql = string.Format("select {0} from [SmokeExtractDampers_Acoustic_Data]", string.Join(", ", System.Enum.GetNames(typeof(Column))));
		/// <summary>
		/// Returns every row of the table with no filter.
		/// </summary>
		internal static DataCollection<SmokeExtractDampers_Acoustic_DataLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<SmokeExtractDampers_Acoustic_DataLegacy>(sql, cn);
		}
		
		/// <summary>
		/// The condition text is appended directly after the closing bracket of the table name, so
		/// ToQuery must supply its own leading whitespace and keyword.
		/// </summary>
		internal static DataCollection<SmokeExtractDampers_Acoustic_DataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			return new DataCollection<SmokeExtractDampers_Acoustic_DataLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		
		/// <summary>
		/// Wraps a single equality on Id in an AndCondition, runs the filtered query and returns
		/// the first row it yields; with no order by, which row comes first is up to the database.
		/// </summary>
		internal static SmokeExtractDampers_Acoustic_DataLegacy GetByKey(int id, DbConnection cn)
		{
			return SmokeExtractDampers_Acoustic_DataLegacy.GetList(new AndCondition(new List<IWhereCondition>(){
					new EqualCondition(Column.Id, id)}.ToArray()), cn).First();
		}
	}
}
