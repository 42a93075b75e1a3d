/*
 * Maps rows of dbo.AWSExt_DID614_AerodynamicData to read-only objects in the same way. Column
 * names, in value order, form the select list, and each getter reads its value by the member's
 * ordinal. GetByKey narrows the select to one row by the three text columns Serie, Nominal_Length
 * and Nozzle, and every setter ignores assignments.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Data.Common;
using System.ComponentModel;
using CYSADEX.Core.Caching;
using System.Linq;
using System.Collections.Generic;

namespace CYSADEX.Data.Models
{
	public class AWSExt_DID614_AerodynamicDataLegacy : DataCollectionItem 
	{ 
		/// <summary>
		/// Values must stay 0 to 16 without gaps, matching the select order. K3_ADC30 sits at 16,
		/// after K4 to K6, so it is the last column in the query even though the other K3 columns
		/// are at 11 and 12.
		/// </summary>
		public enum Column
		{
			Serie = 0,
			Nominal_Length = 1, 
			Nozzle = 2, 
			K1_IR = 3, 
			K2_IR = 4, 
			CV = 5, 
			CxKrit = 6, 
			K1 = 7, 
			E1 = 8, 
			K2 = 9, 
			Ct = 10, 
			K3_ADC45 = 11, 
			K3_ADC15 = 12, 
			K4_minVel = 13, 
			K5_minVel = 14, 
			K6_Std_xKrit = 15, 
			K3_ADC30 = 16
		}

		#region static members

		internal static DataCollection<AWSExt_DID614_AerodynamicDataLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<AWSExt_DID614_AerodynamicDataLegacy>(sql, cn);
		}

		internal static DataCollection<AWSExt_DID614_AerodynamicDataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			// As in the acoustic model, the condition text is appended with no separator, so it
			// must begin with its own spacing and WHERE.
			return new DataCollection<AWSExt_DID614_AerodynamicDataLegacy>(sql + whereCondition.ToQuery(), cn);
		}

		/// <summary>
		/// Composite key: all three EqualConditions are joined in one AndCondition, so a row must
		/// match Serie, Nominal_Length and Nozzle together. Only the first match is returned, and
		/// if none matches, LINQ's First throws InvalidOperationException.
		/// </summary>
		internal static AWSExt_DID614_AerodynamicDataLegacy GetByKey(string serie, string nominal_Length, string nozzle, DbConnection cn)
		{			
			return GetList(new AndCondition(new List<IWhereCondition> { new EqualCondition(Column.Serie, serie), new EqualCondition(Column.Nominal_Length, nominal_Length), new EqualCondition(Column.Nozzle, nozzle) }.ToArray()), cn).First();
		}		
		#endregion

		#region constructors

		[EditorBrowsable(EditorBrowsableState.Never)]
		public AWSExt_DID614_AerodynamicDataLegacy() { }

		[EditorBrowsable(EditorBrowsableState.Never)]
		public AWSExt_DID614_AerodynamicDataLegacy(IDataReader rdr):base(rdr) { }

		#endregion		
		/// <summary>
		/// Expands to "select Serie, Nominal_Length, Nozzle, K1_IR … K3_ADC30 from" the table, with
		/// unbracketed names.
		/// </summary>
		private static string sql = string.Format("select {0} from [dbo].[AWSExt_DID614_AerodynamicData]", string.Join(", ", Enum.GetNames(typeof(Column))));
		
		#region public properties

		/// <summary>
		/// The three key columns are read with GetStringValue, unlike the nullable double?
		/// coefficients that follow.
		/// </summary>
		[DisplayName("Serie")]
		public virtual string Serie
		{
			get { return GetStringValue((int)Column.Serie); }
			set { }
		}

		[DisplayName("Nominal_Length")]
		public virtual string Nominal_Length
		{
			get { return GetStringValue((int)Column.Nominal_Length); }
			set { }
		}

		[DisplayName("Nozzle")]
		public virtual string Nozzle
		{
			get { return GetStringValue((int)Column.Nozzle); }
			set { }
		}

		[DisplayName("K1_IR")]
		public virtual  double?  K1_IR
		{
			get { return GetNullableValue<double>((int)Column.K1_IR); }
			set { }
		}

		[DisplayName("K2_IR")]
		public virtual  double?  K2_IR
		{
			get { return GetNullableValue<double>((int)Column.K2_IR); }
			set { }
		}

		[DisplayName("CV")]
		public virtual  double?  CV
		{
			get { return GetNullableValue<double>((int)Column.CV); }
			set { }
		}

		[DisplayName("CxKrit")]
		public virtual  double?  CxKrit
		{
			get { return GetNullableValue<double>((int)Column.CxKrit); }
			set { }
		}

		[DisplayName("K1")]
		public virtual  double?  K1
		{
			get { return GetNullableValue<double>((int)Column.K1); }
			set { }
		}

		[DisplayName("E1")]
		public virtual  double?  E1
		{
			get { return GetNullableValue<double>((int)Column.E1); }
			set { }
		}

		[DisplayName("K2")]
		public virtual  double?  K2
		{
			get { return GetNullableValue<double>((int)Column.K2); }
			set { }
		}

		[DisplayName("Ct")]
		public virtual  double?  Ct
		{
			get { return GetNullableValue<double>((int)Column.Ct); }
			set { }
		}

		[DisplayName("K3_ADC45")]
		public virtual  double?  K3_ADC45
		{
			get { return GetNullableValue<double>((int)Column.K3_ADC45); }
			set { }
		}

		[DisplayName("K3_ADC15")]
		public virtual  double?  K3_ADC15
		{
			get { return GetNullableValue<double>((int)Column.K3_ADC15); }
			set { }
		}

		[DisplayName("K4_minVel")]
		public virtual  double?  K4_minVel
		{
			get { return GetNullableValue<double>((int)Column.K4_minVel); }
			set { }
		}

		[DisplayName("K5_minVel")]
		public virtual  double?  K5_minVel
		{
			get { return GetNullableValue<double>((int)Column.K5_minVel); }
			set { }
		}

		[DisplayName("K6_Std_xKrit")]
		public virtual  double?  K6_Std_xKrit
		{
			get { return GetNullableValue<double>((int)Column.K6_Std_xKrit); }
			set { }
		}

		/// <summary>
		/// Last column at ordinal 16; a new column needs value 17 in Column and a property here.
		/// </summary>
		[DisplayName("K3_ADC30")]
		public virtual  double?  K3_ADC30
		{
			get { return GetNullableValue<double>((int)Column.K3_ADC30); }
			set { }
		}

		#endregion
	}
}
