/*
 * Maps rows of the DID table to read-only objects and builds the query that loads them. The SQL
 * text is generated from the Column enum, so each member's numeric value equals its position in
 * the select list, and every property getter reads its field by that ordinal from the row held by
 * the DataCollectionItem base. The public Get overloads build equality filters joined by
 * AndCondition and pass them to GetList, which appends the filter text to the shared query and
 * hands it with the connection to a DataCollection. GetByKey uses the same path and takes the
 * first row.
 */
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using System;
using ComponentModel = System.ComponentModel;
using System.Linq;
using System.Collections.Generic;
using System.Data.Common;
using System.Data.SqlClient;

namespace CYSADEX.Data.Models
{
	public class DIDLegacy : DataCollectionItem
	{
		/// <summary>
		/// Returns every row whose MarketArea and Serie both equal the arguments; the two
		/// EqualConditions are joined by AndCondition, so a row must match both.
		/// </summary>
		public static DataCollection<DIDLegacy> Get (string marketArea, string serie, DbConnection cn)
		{
			return GetList(new AndCondition(new IWhereCondition[] { new EqualCondition(Column.MarketArea, marketArea), new EqualCondition(Column.Serie, serie) }), cn);
		}

		/// <summary>
		/// Same filter as the two-key overload with a third equality test on the Nozzle column, so
		/// the result is a subset of what that overload returns for the same market area and
		/// series.
		/// </summary>
		public static DataCollection<DIDLegacy> Get (string marketArea, string serie, string nozzleType, DbConnection cn)
		{
			return GetList(new AndCondition(new IWhereCondition[] { new EqualCondition(Column.MarketArea, marketArea), new EqualCondition(Column.Serie, serie), new EqualCondition(Column.Nozzle, nozzleType) }), cn);
		}

		/// <summary>
		/// Filters on MarketArea and AirDischargeType, passing the discharge type as an int to the
		/// EqualCondition.
		/// </summary>
		public static DataCollection<DIDLegacy> Get(string marketArea, int airDischargeType, DbConnection cn)
		{
			return GetList(new AndCondition(new IWhereCondition[] { new EqualCondition(Column.MarketArea, marketArea), new EqualCondition(Column.AirDischargeType, airDischargeType) }), cn);
		}

		/// <summary>
		/// Parameterless constructor hidden from editor completion by EditorBrowsableState.Never;
		/// it calls no reader-based base constructor.
		/// </summary>
		[ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)]
		public DIDLegacy () { }

		/// <summary>
		/// Constructor used for materialising a row: the reader goes to the DataCollectionItem
		/// base, and the ordinal getters below assume its columns arrive in the order of the sql
		/// select list.
		/// </summary>
		[ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)]
		public DIDLegacy (System.Data.IDataReader reader) : base(reader) { }

        /// <summary>
        /// Built once per type from Enum.GetNames, which lists members in declaration order, giving
        /// "select Id, Serie, Nozzle, MarketArea, ... from [dbo].[DID]". Because the list comes
        /// from the same enum the getters cast to int, the ordinals stay aligned however members
        /// are reordered; a new member needs a real column of the same name, since names go into
        /// the SQL unquoted.
        /// </summary>
        static string sql = string.Format("select {0} from [dbo].[DID]", string.Join(", ", Enum.GetNames(typeof(Column))));
		/// <summary>
		/// Each member's implicit value is its zero-based position in the select list, for example
		/// Id is 0, MarketArea is 3 and AirDischargeType is 5, so (int)Column.MarketArea reads the
		/// fourth selected column. The enum has 96 members; any explicit value assigned here would
		/// break the match between the value and the column's position.
		/// </summary>
		public enum Column
		{
			Id,
			Serie,
			Nozzle,
			MarketArea,
			Valid,
			AirDischargeType,
			Ordercode_0,
			PDF,
			HXMax,
			HXTypes,
			NozzleTypeCount,
			Nozzles,
			Width,
			VWaterC2,
			VWaterC2Min,
			VWaterC2Max,
			VWaterH2,
			VWaterH2Min,
			VWaterH2Max,
			VWaterC4,
			VWaterC4Min,
			VWaterC4Max,
			VWaterH4,
			VWaterH4Min,
			VWaterH4Max,
			VWaterRecommendC2,
			VWaterRecommendH2,
			VWaterRecommendC4,
			VWaterRecommendH4,
			VAirPrimaryC2,
			VAirPrimaryC2Min,
			VAirPrimaryC2Max,
			VAirPrimaryH2,
			VAirPrimaryH2Min,
			VAirPrimaryH2Max,
			VAirPrimaryC4,
			VAirPrimaryC4Min,
			VAirPrimaryC4Max,
			VAirPrimaryH4,
			VAirPrimaryH4Min,
			VAirPrimaryH4Max,
			VAirRecommendC2,
			VAirRecommendH2,
			VAirRecommendC4,
			VAirRecommendH4,
			TAirPrimaryC,
			TAirPrimaryCMin,
			TAirPrimaryCMax,
			TAirPrimaryH,
			TAirPrimaryHMin,
			TAirPrimaryHMax,
			TAirRecommendC,
			TAirRecommendH,
			TAirRoomC,
			TAirRoomCMin,
			TAirRoomCMax,
			TAirRoomH,
			TAirRoomHMin,
			TAirRoomHMax,
			TAirRoomRecommendC,
			TAirRoomRecommendH,
			HumidityC,
			HumidityCMin,
			HumidityCMax,
			HumidityH,
			HumidityHMin,
			HumidityHMax,
			HumidityRecommendC,
			HumidityRecommendH,
			TWaterC,
			TWaterCMin,
			TWaterCMax,
			TWaterH,
			TWaterHMin,
			TWaterHMax,
			TWaterRecommendC,
			TWaterRecommendH,
			TWaterReturnC,
			TWaterReturnCMin,
			TWaterReturnCMax,
			TWaterReturnH,
			TWaterReturnHMin,
			TWaterReturnHMax,
			TWaterReturnRecommendC,
			TWaterReturnRecommendH,
			DistanceZ,
			DistanceZMin,
			Strategy,
			AnsaugtempdiffRecommendC,
			AnsaugtempdiffMinC,
			AnsaugtempdiffMaxC,
			AnsaugtempdiffC,
			AnsaugtempdiffRecommendH,
			AnsaugtempdiffMinH,
			AnsaugtempdiffMaxH,
			AnsaugtempdiffH,
		}

		/// <summary>
		/// Loads the whole table with no filter by passing the generated query unchanged to
		/// DataCollection.
		/// </summary>
		internal static DataCollection<DIDLegacy> GetList (DbConnection cn)
		{
			return new DataCollection<DIDLegacy>(sql, cn);
		}

		/// <summary>
		/// Concatenates the condition's ToQuery text directly after the table name with nothing
		/// inserted between them, so that text must carry its own leading separator and keyword.
		/// </summary>
		internal static DataCollection<DIDLegacy> GetList (IWhereCondition whereCondition, DbConnection cn)
		{
			return new DataCollection<DIDLegacy>(sql + whereCondition.ToQuery(), cn);
		}

		/// <summary>
		/// Filters on Id, Serie, Nozzle, MarketArea and Valid together and returns the first row of
		/// the result; when several rows match all five values, the others are dropped.
		/// </summary>
		internal static DIDLegacy GetByKey (int id, string serie, string nozzle, string marketArea, bool valid, DbConnection cn)
		{
			return GetList(new AndCondition(new List<IWhereCondition> {
				new EqualCondition(Column.Id, id),
				new EqualCondition(Column.Serie, serie),
				new EqualCondition(Column.Nozzle, nozzle),
				new EqualCondition(Column.MarketArea, marketArea),
				new EqualCondition(Column.Valid, valid),
			}.ToArray()), cn).First();
		}

		/// <summary>
		/// Like every property here, the getter reads one column by the ordinal of its Column
		/// member, and the empty setter discards assigned values, so values come only from the
		/// loaded row.
		/// </summary>
		[ComponentModel.DisplayName("Id")]
		public virtual int Id
		{
			get { return GetNonNullableValue<int>((int)(Column.Id)); }
			set { }
		}

		/// <summary>
		/// Serie, Nozzle and MarketArea are the text columns that the Get overloads and GetByKey
		/// filter on.
		/// </summary>
		[ComponentModel.DisplayName("Serie")]
		public virtual string Serie
		{
			get { return GetStringValue((int)(Column.Serie)); }
			set { }
		}

		[ComponentModel.DisplayName("Nozzle")]
		public virtual string Nozzle
		{
			get { return GetStringValue((int)(Column.Nozzle)); }
			set { }
		}

		[ComponentModel.DisplayName("MarketArea")]
		public virtual string MarketArea
		{
			get { return GetStringValue((int)(Column.MarketArea)); }
			set { }
		}

		/// <summary>
		/// Valid is read as a non-nullable bool and is one of the five columns GetByKey compares.
		/// </summary>
		[ComponentModel.DisplayName("Valid")]
		public virtual bool Valid
		{
			get { return GetNonNullableValue<bool>((int)(Column.Valid)); }
			set { }
		}

		/// <summary>
		/// The column is read as a string here, while the third Get overload passes an int for the
		/// same column to its EqualCondition.
		/// </summary>
		[ComponentModel.DisplayName("AirDischargeType")]
		public virtual string AirDischargeType
		{
			get { return GetStringValue((int)(Column.AirDischargeType)); }
			set { }
		}

		/// <summary>
		/// Ordercode_0 keeps its underscore both in the enum member and in the SQL column name,
		/// because both come from the same identifier.
		/// </summary>
		[ComponentModel.DisplayName("Ordercode_0")]
		public virtual string Ordercode_0
		{
			get { return GetStringValue((int)(Column.Ordercode_0)); }
			set { }
		}

		[ComponentModel.DisplayName("PDF")]
		public virtual string PDF
		{
			get { return GetStringValue((int)(Column.PDF)); }
			set { }
		}

		/// <summary>
		/// HXMax is the first double column; the double getters all go through
		/// GetNonNullableValue&lt;double&gt; with their own ordinal.
		/// </summary>
		[ComponentModel.DisplayName("HXMax")]
		public virtual double HXMax
		{
			get { return GetNonNullableValue<double>((int)(Column.HXMax)); }
			set { }
		}

		[ComponentModel.DisplayName("HXTypes")]
		public virtual string HXTypes
		{
			get { return GetStringValue((int)(Column.HXTypes)); }
			set { }
		}

		[ComponentModel.DisplayName("NozzleTypeCount")]
		public virtual string NozzleTypeCount
		{
			get { return GetStringValue((int)(Column.NozzleTypeCount)); }
			set { }
		}

		/// <summary>
		/// Nozzles is the one column in this class read through GetNullOrStringValue rather than
		/// GetStringValue.
		/// </summary>
		[ComponentModel.DisplayName("Nozzles")]
		public virtual string Nozzles
		{
			get { return GetNullOrStringValue((int)(Column.Nozzles)); }
			set { }
		}

		[ComponentModel.DisplayName("Width")]
		public virtual string Width
		{
			get { return GetStringValue((int)(Column.Width)); }
			set { }
		}

		/// <summary>
		/// The VWater properties come in families of value, Min and Max for each combination of C
		/// or H with 2 or 4, in the same order as their enum members.
		/// </summary>
		[ComponentModel.DisplayName("VWaterC2")]
		public virtual double VWaterC2
		{
			get { return GetNonNullableValue<double>((int)(Column.VWaterC2)); }
			set { }
		}

		[ComponentModel.DisplayName("VWaterC2Min")]
		public virtual double VWaterC2Min
		{
			get { return GetNonNullableValue<double>((int)(Column.VWaterC2Min)); }
			set { }
		}

		[ComponentModel.DisplayName("VWaterC2Max")]
		public virtual double VWaterC2Max
		{
			get { return GetNonNullableValue<double>((int)(Column.VWaterC2Max)); }
			set { }
		}

		[ComponentModel.DisplayName("VWaterH2")]
		public virtual double VWaterH2
		{
			get { return GetNonNullableValue<double>((int)(Column.VWaterH2)); }
			set { }
		}

		[ComponentModel.DisplayName("VWaterH2Min")]
		public virtual double VWaterH2Min
		{
			get { return GetNonNullableValue<double>((int)(Column.VWaterH2Min)); }
			set { }
		}

		[ComponentModel.DisplayName("VWaterH2Max")]
		public virtual double VWaterH2Max
		{
			get { return GetNonNullableValue<double>((int)(Column.VWaterH2Max)); }
			set { }
		}

		[ComponentModel.DisplayName("VWaterC4")]
		public virtual double VWaterC4
		{
			get { return GetNonNullableValue<double>((int)(Column.VWaterC4)); }
			set { }
		}

		[ComponentModel.DisplayName("VWaterC4Min")]
		public virtual double VWaterC4Min
		{
			get { return GetNonNullableValue<double>((int)(Column.VWaterC4Min)); }
			set { }
		}

		[ComponentModel.DisplayName("VWaterC4Max")]
		public virtual double VWaterC4Max
		{
			get { return GetNonNullableValue<double>((int)(Column.VWaterC4Max)); }
			set { }
		}

		[ComponentModel.DisplayName("VWaterH4")]
		public virtual double VWaterH4
		{
			get { return GetNonNullableValue<double>((int)(Column.VWaterH4)); }
			set { }
		}

		[ComponentModel.DisplayName("VWaterH4Min")]
		public virtual double VWaterH4Min
		{
			get { return GetNonNullableValue<double>((int)(Column.VWaterH4Min)); }
			set { }
		}

		[ComponentModel.DisplayName("VWaterH4Max")]
		public virtual double VWaterH4Max
		{
			get { return GetNonNullableValue<double>((int)(Column.VWaterH4Max)); }
			set { }
		}

		/// <summary>
		/// The four VWaterRecommend values follow the twelve VWater columns in one block, one for
		/// each C or H and 2 or 4 combination.
		/// </summary>
		[ComponentModel.DisplayName("VWaterRecommendC2")]
		public virtual double VWaterRecommendC2
		{
			get { return GetNonNullableValue<double>((int)(Column.VWaterRecommendC2)); }
			set { }
		}

		[ComponentModel.DisplayName("VWaterRecommendH2")]
		public virtual double VWaterRecommendH2
		{
			get { return GetNonNullableValue<double>((int)(Column.VWaterRecommendH2)); }
			set { }
		}

		[ComponentModel.DisplayName("VWaterRecommendC4")]
		public virtual double VWaterRecommendC4
		{
			get { return GetNonNullableValue<double>((int)(Column.VWaterRecommendC4)); }
			set { }
		}

		[ComponentModel.DisplayName("VWaterRecommendH4")]
		public virtual double VWaterRecommendH4
		{
			get { return GetNonNullableValue<double>((int)(Column.VWaterRecommendH4)); }
			set { }
		}

		/// <summary>
		/// The VAirPrimary family repeats the VWater layout of value, Min and Max for C2, H2, C4
		/// and H4, then four VAirRecommend values.
		/// </summary>
		[ComponentModel.DisplayName("VAirPrimaryC2")]
		public virtual double VAirPrimaryC2
		{
			get { return GetNonNullableValue<double>((int)(Column.VAirPrimaryC2)); }
			set { }
		}

		[ComponentModel.DisplayName("VAirPrimaryC2Min")]
		public virtual double VAirPrimaryC2Min
		{
			get { return GetNonNullableValue<double>((int)(Column.VAirPrimaryC2Min)); }
			set { }
		}

		[ComponentModel.DisplayName("VAirPrimaryC2Max")]
		public virtual double VAirPrimaryC2Max
		{
			get { return GetNonNullableValue<double>((int)(Column.VAirPrimaryC2Max)); }
			set { }
		}

		[ComponentModel.DisplayName("VAirPrimaryH2")]
		public virtual double VAirPrimaryH2
		{
			get { return GetNonNullableValue<double>((int)(Column.VAirPrimaryH2)); }
			set { }
		}

		[ComponentModel.DisplayName("VAirPrimaryH2Min")]
		public virtual double VAirPrimaryH2Min
		{
			get { return GetNonNullableValue<double>((int)(Column.VAirPrimaryH2Min)); }
			set { }
		}

		[ComponentModel.DisplayName("VAirPrimaryH2Max")]
		public virtual double VAirPrimaryH2Max
		{
			get { return GetNonNullableValue<double>((int)(Column.VAirPrimaryH2Max)); }
			set { }
		}

		[ComponentModel.DisplayName("VAirPrimaryC4")]
		public virtual double VAirPrimaryC4
		{
			get { return GetNonNullableValue<double>((int)(Column.VAirPrimaryC4)); }
			set { }
		}

		[ComponentModel.DisplayName("VAirPrimaryC4Min")]
		public virtual double VAirPrimaryC4Min
		{
			get { return GetNonNullableValue<double>((int)(Column.VAirPrimaryC4Min)); }
			set { }
		}

		[ComponentModel.DisplayName("VAirPrimaryC4Max")]
		public virtual double VAirPrimaryC4Max
		{
			get { return GetNonNullableValue<double>((int)(Column.VAirPrimaryC4Max)); }
			set { }
		}

		[ComponentModel.DisplayName("VAirPrimaryH4")]
		public virtual double VAirPrimaryH4
		{
			get { return GetNonNullableValue<double>((int)(Column.VAirPrimaryH4)); }
			set { }
		}

		[ComponentModel.DisplayName("VAirPrimaryH4Min")]
		public virtual double VAirPrimaryH4Min
		{
			get { return GetNonNullableValue<double>((int)(Column.VAirPrimaryH4Min)); }
			set { }
		}

		[ComponentModel.DisplayName("VAirPrimaryH4Max")]
		public virtual double VAirPrimaryH4Max
		{
			get { return GetNonNullableValue<double>((int)(Column.VAirPrimaryH4Max)); }
			set { }
		}

		[ComponentModel.DisplayName("VAirRecommendC2")]
		public virtual double VAirRecommendC2
		{
			get { return GetNonNullableValue<double>((int)(Column.VAirRecommendC2)); }
			set { }
		}

		[ComponentModel.DisplayName("VAirRecommendH2")]
		public virtual double VAirRecommendH2
		{
			get { return GetNonNullableValue<double>((int)(Column.VAirRecommendH2)); }
			set { }
		}

		[ComponentModel.DisplayName("VAirRecommendC4")]
		public virtual double VAirRecommendC4
		{
			get { return GetNonNullableValue<double>((int)(Column.VAirRecommendC4)); }
			set { }
		}

		[ComponentModel.DisplayName("VAirRecommendH4")]
		public virtual double VAirRecommendH4
		{
			get { return GetNonNullableValue<double>((int)(Column.VAirRecommendH4)); }
			set { }
		}

		/// <summary>
		/// The temperature families below have no 2 or 4 suffix; each gives value, Min and Max for
		/// C, then for H, followed by separate Recommend values.
		/// </summary>
		[ComponentModel.DisplayName("TAirPrimaryC")]
		public virtual double TAirPrimaryC
		{
			get { return GetNonNullableValue<double>((int)(Column.TAirPrimaryC)); }
			set { }
		}

		[ComponentModel.DisplayName("TAirPrimaryCMin")]
		public virtual double TAirPrimaryCMin
		{
			get { return GetNonNullableValue<double>((int)(Column.TAirPrimaryCMin)); }
			set { }
		}

		[ComponentModel.DisplayName("TAirPrimaryCMax")]
		public virtual double TAirPrimaryCMax
		{
			get { return GetNonNullableValue<double>((int)(Column.TAirPrimaryCMax)); }
			set { }
		}

		[ComponentModel.DisplayName("TAirPrimaryH")]
		public virtual double TAirPrimaryH
		{
			get { return GetNonNullableValue<double>((int)(Column.TAirPrimaryH)); }
			set { }
		}

		[ComponentModel.DisplayName("TAirPrimaryHMin")]
		public virtual double TAirPrimaryHMin
		{
			get { return GetNonNullableValue<double>((int)(Column.TAirPrimaryHMin)); }
			set { }
		}

		[ComponentModel.DisplayName("TAirPrimaryHMax")]
		public virtual double TAirPrimaryHMax
		{
			get { return GetNonNullableValue<double>((int)(Column.TAirPrimaryHMax)); }
			set { }
		}

		[ComponentModel.DisplayName("TAirRecommendC")]
		public virtual double TAirRecommendC
		{
			get { return GetNonNullableValue<double>((int)(Column.TAirRecommendC)); }
			set { }
		}

		[ComponentModel.DisplayName("TAirRecommendH")]
		public virtual double TAirRecommendH
		{
			get { return GetNonNullableValue<double>((int)(Column.TAirRecommendH)); }
			set { }
		}

		/// <summary>
		/// TAirRoom adds its own TAirRoomRecommend pair after the six value, Min and Max columns
		/// instead of sharing the TAirRecommend pair.
		/// </summary>
		[ComponentModel.DisplayName("TAirRoomC")]
		public virtual double TAirRoomC
		{
			get { return GetNonNullableValue<double>((int)(Column.TAirRoomC)); }
			set { }
		}

		[ComponentModel.DisplayName("TAirRoomCMin")]
		public virtual double TAirRoomCMin
		{
			get { return GetNonNullableValue<double>((int)(Column.TAirRoomCMin)); }
			set { }
		}

		[ComponentModel.DisplayName("TAirRoomCMax")]
		public virtual double TAirRoomCMax
		{
			get { return GetNonNullableValue<double>((int)(Column.TAirRoomCMax)); }
			set { }
		}

		[ComponentModel.DisplayName("TAirRoomH")]
		public virtual double TAirRoomH
		{
			get { return GetNonNullableValue<double>((int)(Column.TAirRoomH)); }
			set { }
		}

		[ComponentModel.DisplayName("TAirRoomHMin")]
		public virtual double TAirRoomHMin
		{
			get { return GetNonNullableValue<double>((int)(Column.TAirRoomHMin)); }
			set { }
		}

		[ComponentModel.DisplayName("TAirRoomHMax")]
		public virtual double TAirRoomHMax
		{
			get { return GetNonNullableValue<double>((int)(Column.TAirRoomHMax)); }
			set { }
		}

		[ComponentModel.DisplayName("TAirRoomRecommendC")]
		public virtual double TAirRoomRecommendC
		{
			get { return GetNonNullableValue<double>((int)(Column.TAirRoomRecommendC)); }
			set { }
		}

		[ComponentModel.DisplayName("TAirRoomRecommendH")]
		public virtual double TAirRoomRecommendH
		{
			get { return GetNonNullableValue<double>((int)(Column.TAirRoomRecommendH)); }
			set { }
		}

		/// <summary>
		/// The Humidity properties follow the same C and H layout with value, Min and Max, then two
		/// Recommend values.
		/// </summary>
		[ComponentModel.DisplayName("HumidityC")]
		public virtual double HumidityC
		{
			get { return GetNonNullableValue<double>((int)(Column.HumidityC)); }
			set { }
		}

		[ComponentModel.DisplayName("HumidityCMin")]
		public virtual double HumidityCMin
		{
			get { return GetNonNullableValue<double>((int)(Column.HumidityCMin)); }
			set { }
		}

		[ComponentModel.DisplayName("HumidityCMax")]
		public virtual double HumidityCMax
		{
			get { return GetNonNullableValue<double>((int)(Column.HumidityCMax)); }
			set { }
		}

		[ComponentModel.DisplayName("HumidityH")]
		public virtual double HumidityH
		{
			get { return GetNonNullableValue<double>((int)(Column.HumidityH)); }
			set { }
		}

		[ComponentModel.DisplayName("HumidityHMin")]
		public virtual double HumidityHMin
		{
			get { return GetNonNullableValue<double>((int)(Column.HumidityHMin)); }
			set { }
		}

		[ComponentModel.DisplayName("HumidityHMax")]
		public virtual double HumidityHMax
		{
			get { return GetNonNullableValue<double>((int)(Column.HumidityHMax)); }
			set { }
		}

		[ComponentModel.DisplayName("HumidityRecommendC")]
		public virtual double HumidityRecommendC
		{
			get { return GetNonNullableValue<double>((int)(Column.HumidityRecommendC)); }
			set { }
		}

		[ComponentModel.DisplayName("HumidityRecommendH")]
		public virtual double HumidityRecommendH
		{
			get { return GetNonNullableValue<double>((int)(Column.HumidityRecommendH)); }
			set { }
		}

		/// <summary>
		/// The TWater family follows the same value, Min, Max and Recommend layout for C and H.
		/// </summary>
		[ComponentModel.DisplayName("TWaterC")]
		public virtual double TWaterC
		{
			get { return GetNonNullableValue<double>((int)(Column.TWaterC)); }
			set { }
		}

		[ComponentModel.DisplayName("TWaterCMin")]
		public virtual double TWaterCMin
		{
			get { return GetNonNullableValue<double>((int)(Column.TWaterCMin)); }
			set { }
		}

		[ComponentModel.DisplayName("TWaterCMax")]
		public virtual double TWaterCMax
		{
			get { return GetNonNullableValue<double>((int)(Column.TWaterCMax)); }
			set { }
		}

		[ComponentModel.DisplayName("TWaterH")]
		public virtual double TWaterH
		{
			get { return GetNonNullableValue<double>((int)(Column.TWaterH)); }
			set { }
		}

		[ComponentModel.DisplayName("TWaterHMin")]
		public virtual double TWaterHMin
		{
			get { return GetNonNullableValue<double>((int)(Column.TWaterHMin)); }
			set { }
		}

		[ComponentModel.DisplayName("TWaterHMax")]
		public virtual double TWaterHMax
		{
			get { return GetNonNullableValue<double>((int)(Column.TWaterHMax)); }
			set { }
		}

		[ComponentModel.DisplayName("TWaterRecommendC")]
		public virtual double TWaterRecommendC
		{
			get { return GetNonNullableValue<double>((int)(Column.TWaterRecommendC)); }
			set { }
		}

		[ComponentModel.DisplayName("TWaterRecommendH")]
		public virtual double TWaterRecommendH
		{
			get { return GetNonNullableValue<double>((int)(Column.TWaterRecommendH)); }
			set { }
		}

		/// <summary>
		/// The TWaterReturn family is a separate set of columns with the same layout as TWater.
		/// </summary>
		[ComponentModel.DisplayName("TWaterReturnC")]
		public virtual double TWaterReturnC
		{
			get { return GetNonNullableValue<double>((int)(Column.TWaterReturnC)); }
			set { }
		}

		[ComponentModel.DisplayName("TWaterReturnCMin")]
		public virtual double TWaterReturnCMin
		{
			get { return GetNonNullableValue<double>((int)(Column.TWaterReturnCMin)); }
			set { }
		}

		[ComponentModel.DisplayName("TWaterReturnCMax")]
		public virtual double TWaterReturnCMax
		{
			get { return GetNonNullableValue<double>((int)(Column.TWaterReturnCMax)); }
			set { }
		}

		[ComponentModel.DisplayName("TWaterReturnH")]
		public virtual double TWaterReturnH
		{
			get { return GetNonNullableValue<double>((int)(Column.TWaterReturnH)); }
			set { }
		}

		[ComponentModel.DisplayName("TWaterReturnHMin")]
		public virtual double TWaterReturnHMin
		{
			get { return GetNonNullableValue<double>((int)(Column.TWaterReturnHMin)); }
			set { }
		}

		[ComponentModel.DisplayName("TWaterReturnHMax")]
		public virtual double TWaterReturnHMax
		{
			get { return GetNonNullableValue<double>((int)(Column.TWaterReturnHMax)); }
			set { }
		}

		[ComponentModel.DisplayName("TWaterReturnRecommendC")]
		public virtual double TWaterReturnRecommendC
		{
			get { return GetNonNullableValue<double>((int)(Column.TWaterReturnRecommendC)); }
			set { }
		}

		[ComponentModel.DisplayName("TWaterReturnRecommendH")]
		public virtual double TWaterReturnRecommendH
		{
			get { return GetNonNullableValue<double>((int)(Column.TWaterReturnRecommendH)); }
			set { }
		}

		/// <summary>
		/// DistanceZ and DistanceZMin form a pair with no Max or Recommend column.
		/// </summary>
		[ComponentModel.DisplayName("DistanceZ")]
		public virtual double DistanceZ
		{
			get { return GetNonNullableValue<double>((int)(Column.DistanceZ)); }
			set { }
		}

		[ComponentModel.DisplayName("DistanceZMin")]
		public virtual double DistanceZMin
		{
			get { return GetNonNullableValue<double>((int)(Column.DistanceZMin)); }
			set { }
		}

		/// <summary>
		/// Strategy is a text column positioned between the double columns, and its place in the
		/// select list follows from where it sits in the enum.
		/// </summary>
		[ComponentModel.DisplayName("Strategy")]
		public virtual string Strategy
		{
			get { return GetStringValue((int)(Column.Strategy)); }
			set { }
		}

		/// <summary>
		/// In the Ansaugtempdiff group the enum lists Recommend, Min, Max and then the plain value,
		/// a different order from the earlier families; this has no effect, because each getter
		/// casts its own member rather than counting positions.
		/// </summary>
		[ComponentModel.DisplayName("AnsaugtempdiffRecommendC")]
		public virtual double AnsaugtempdiffRecommendC
		{
			get { return GetNonNullableValue<double>((int)(Column.AnsaugtempdiffRecommendC)); }
			set { }
		}

		[ComponentModel.DisplayName("AnsaugtempdiffMinC")]
		public virtual double AnsaugtempdiffMinC
		{
			get { return GetNonNullableValue<double>((int)(Column.AnsaugtempdiffMinC)); }
			set { }
		}

		[ComponentModel.DisplayName("AnsaugtempdiffMaxC")]
		public virtual double AnsaugtempdiffMaxC
		{
			get { return GetNonNullableValue<double>((int)(Column.AnsaugtempdiffMaxC)); }
			set { }
		}

		[ComponentModel.DisplayName("AnsaugtempdiffC")]
		public virtual double AnsaugtempdiffC
		{
			get { return GetNonNullableValue<double>((int)(Column.AnsaugtempdiffC)); }
			set { }
		}

		/// <summary>
		/// The H set repeats the C set's member order, so AnsaugtempdiffH is the last enum member
		/// and the last column selected.
		/// </summary>
		[ComponentModel.DisplayName("AnsaugtempdiffRecommendH")]
		public virtual double AnsaugtempdiffRecommendH
		{
			get { return GetNonNullableValue<double>((int)(Column.AnsaugtempdiffRecommendH)); }
			set { }
		}

		[ComponentModel.DisplayName("AnsaugtempdiffMinH")]
		public virtual double AnsaugtempdiffMinH
		{
			get { return GetNonNullableValue<double>((int)(Column.AnsaugtempdiffMinH)); }
			set { }
		}

		[ComponentModel.DisplayName("AnsaugtempdiffMaxH")]
		public virtual double AnsaugtempdiffMaxH
		{
			get { return GetNonNullableValue<double>((int)(Column.AnsaugtempdiffMaxH)); }
			set { }
		}

		[ComponentModel.DisplayName("AnsaugtempdiffH")]
		public virtual double AnsaugtempdiffH
		{
			get { return GetNonNullableValue<double>((int)(Column.AnsaugtempdiffH)); }
			set { }
		}
	}
}
