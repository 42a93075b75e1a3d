using CYSADEX.Data;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Linq;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// Read-only row of the volume-flow controller result table. Each property reads the reader
    /// column whose position equals its Column value. Every setter discards the assigned value
    /// without error, so an assignment leaves the row unchanged.
    /// </summary>
    public class LabControlWizardResultsLegacy : DataCollectionItem
    {
        // important: leave public (it is used by CopyConstructor)

        // Table DB: ET1_service
        // Column DB: Series
        // Column Type: varchar
        // Column Length: 59
        // Column Description: 
        [DisplayName("Series")]
        public virtual string Series { get { return GetStringValue((int)Column.Series); } set { /* Data are read-only */ } }

        // Table DB: ET1_service
        // Column DB: SeriesAlias
        // Column Type: varchar
        // Column Length: 110
        // Column Description: 
        [DisplayName("SeriesAlias")]
        public virtual string SeriesAlias { get { return GetStringValue((int)Column.SeriesAlias); } set { /* Data are read-only */ } }

        // Table DB: ET1_service
        // Column DB: Dimension
        // Column Type: nchar
        // Column Length: 6
        // Column Description: 
        [DisplayName("Dimension")]
        public virtual string Dimension { get { return GetStringValue((int)Column.Dimension); } set { /* Data are read-only */ } }

        // Table DB: ET1_service
        // Column DB: Vmin
        // Column Type: float
        // Column Length: 8
        // Column Description: 
        [DisplayName("Vmin")]
        public virtual double? Vmin { get { return GetNullableValue<double>((int)Column.Vmin); } set { /* Data are read-only */ } }

        // Table DB: ET1_service
        // Column DB: Vmax
        // Column Type: float
        // Column Length: 8
        // Column Description: 
        [DisplayName("Vmax")]
        public virtual double? Vmax { get { return GetNullableValue<double>((int)Column.Vmax); } set { /* Data are read-only */ } }

        // Table DB: ET1_service
        // Column DB: Vminmin
        // Column Type: float
        // Column Length: 8
        // Column Description: 
        [DisplayName("Vminmin")]
        public virtual double? Vminmin { get { return GetNullableValue<double>((int)Column.Vminmin); } set { /* Data are read-only */ } }

        // Table DB: ET1_service
        // Column DB: Vmaxmin
        // Column Type: float
        // Column Length: 8
        // Column Description: 
        [DisplayName("Vmaxmin")]
        public virtual double? Vmaxmin { get { return GetNullableValue<double>((int)Column.Vmaxmin); } set { /* Data are read-only */ } }

        // Table DB: ET1_service
        // Column DB: Vminmax
        // Column Type: float
        // Column Length: 8
        // Column Description: 
        [DisplayName("Vminmax")]
        public virtual double? Vminmax { get { return GetNullableValue<double>((int)Column.Vminmax); } set { /* Data are read-only */ } }

        // Table DB: ET1_service
        // Column DB: Vmaxmax
        // Column Type: float
        // Column Length: 8
        // Column Description: 
        [DisplayName("Vmaxmax")]
        public virtual double? Vmaxmax { get { return GetNullableValue<double>((int)Column.Vmaxmax); } set { /* Data are read-only */ } }

        // Table DB: ET1_service
        // Column DB: RadiatedNoise
        // Column Type: varchar
        // Column Length: 15
        // Column Description: 
        [DisplayName("RadiatedNoise")]
        public virtual string RadiatedNoise { get { return GetStringValue((int)Column.RadiatedNoise); } set { /* Data are read-only */ } }

        // Table DB: ET1_service
        // Column DB: GeneratedNoise
        // Column Type: varchar
        // Column Length: 15
        // Column Description: 
        [DisplayName("GeneratedNoise")]
        public virtual string GeneratedNoise { get { return GetStringValue((int)Column.GeneratedNoise); } set { /* Data are read-only */ } }

        // Table DB: ET1_service
        // Column DB: Price
        // Column Type: float
        // Column Length: 8
        // Column Description: 
        [DisplayName("Price")]
        public virtual double? Price { get { return GetNullableValue<double>((int)Column.Price); } set { /* Data are read-only */ } }

        // Table DB: ET1_service
        // Column DB: DefaultOrdercodeText
        // Column Type: varchar
        // Column Length: 100
        // Column Description: 
        [DisplayName("DefaultOrdercodeText")]
        public virtual string DefaultOrdercodeText { get { return GetStringValue((int)Column.DefaultOrdercodeText); } set { /* Data are read-only */ } }

        // Table DB: ET1_service
        // Column DB: SeriesSort
        // Column Type: int
        // Column Length: 4
        // Column Description: 
        [DisplayName("SeriesSort")]
        public virtual int? SeriesSort { get { return GetNullableValue<int>((int)Column.SeriesSort); } set { /* Data are read-only */ } }

        // Table DB: ET1_service
        // Column DB: DimensionSort
        // Column Type: varchar
        // Column Length: 24
        // Column Description: 
        [DisplayName("DimensionSort")]
        public virtual string DimensionSort { get { return GetStringValue((int)Column.DimensionSort); } set { /* Data are read-only */ } }

        // Table DB: ET1_service
        // Column DB: OmitPrice
        // Column Type: bit
        // Column Length: 1
        // Column Description: 
        [DisplayName("OmitPrice")]
        public virtual bool OmitPrice { get { return GetNonNullableValue<bool>((int)Column.OmitPrice); } set { /* Data are read-only */ } }

        // Table DB: ET1_service
        // Column DB: VolumeFlow
        // Column Type: float
        // Column Length: 8
        // Column Description: 
        [DisplayName("VolumeFlow")]
        public virtual double? VolumeFlow { get { return GetNullableValue<double>((int)Column.VolumeFlow); } set { /* Data are read-only */ } }

        // Table DB: ET1_service
        // Column DB: PressureDrop
        // Column Type: int
        // Column Length: 4
        // Column Description: 
        [DisplayName("PressureDrop")]
        public virtual int? PressureDrop { get { return GetNullableValue<int>((int)Column.PressureDrop); } set { /* Data are read-only */ } }

        // Table DB: ET1_service
        // Column DB: DataType
        // Column Type: char
        // Column Length: 5
        // Column Description: 
        [DisplayName("DataType")]
        public virtual string DataType { get { return GetStringValue((int)Column.DataType); } set { /* Data are read-only */ } }

        // Table DB: ET1_service
        // Column DB: Id
        // Column Type: int
        // Column Length: 4
        // Column Description: 
        [DisplayName("Id")]
        public virtual int Id { get { return GetNonNullableValue<int>((int)Column.Id); } set { /* Data are read-only */ } }

        // Table DB: ET1_service
        // Column DB: S
        // Column Type: int
        // Column Length: 4
        // Column Description: 
        public virtual int? S { get { return GetNullableValue<int>((int)Column.S); } set { /* Data are read-only */ } }

        // Table DB: ET1_service
        // Column DB: SD
        // Column Type: int
        // Column Length: 4
        // Column Description: 
        public virtual int? SD { get { return GetNullableValue<int>((int)Column.SD); } set { /* Data are read-only */ } }

        /// <summary>
        /// Built once per type from the enum, e.g. "select Series, SeriesAlias, Dimension, ..., S,
        /// SD from [Volumeflowcontrollers_Basic_Unit_C_Values]". Enum.GetNames orders names by
        /// value, so the nth selected column is the member with value n. Names go into the SQL
        /// unquoted and must match the database column names exactly.
        /// </summary>
        private static string sql = $"select {string.Join(", ", Enum.GetNames(typeof(Column)))} from [Volumeflowcontrollers_Basic_Unit_C_Values]";

        /// <summary>
        /// Member values double as reader column indexes: Series is 0, DataType 18, SD 21, 22
        /// columns in all. Reordering, inserting or renaming a member changes both the SELECT list
        /// and the index each getter reads.
        /// </summary>
        public enum Column
        {
            /// <summary>
            /// Must stay 0, because the first selected column has reader index 0.
            /// </summary>
            Series = 0,
            SeriesAlias,
            Dimension,
            Vmin,
            Vmax,
            Vminmin,
            Vmaxmin,
            Vminmax,
            Vmaxmax,
            RadiatedNoise,
            GeneratedNoise,
            Price,
            DefaultOrdercodeText,
            SeriesSort,
            DimensionSort,
            OmitPrice,
            VolumeFlow,
            PressureDrop,
            DataType,
            Id,
            S,
            SD
        }

        internal static DataCollection<LabControlWizardResultsLegacy> GetList(DbConnection cn)
        {
            // No filter and no ORDER BY, so every row comes back in whatever order the database
            // yields.
            return new DataCollection<LabControlWizardResultsLegacy>(sql, cn);
        }

        internal static DataCollection<LabControlWizardResultsLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition text is appended straight after the table name with no separator.
            // ToQuery must therefore produce text that is valid right after the FROM clause,
            // including its own leading space and WHERE. A null condition throws here.
            string query = sql + whereCondition.ToQuery();
            return new DataCollection<LabControlWizardResultsLegacy>(query, cn);
        }

        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public LabControlWizardResultsLegacy() : base() { }

        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public LabControlWizardResultsLegacy(System.Data.IDataReader rdr) : base(rdr) { }

        internal static LabControlWizardResultsLegacy GetByKey(string dataType, DbConnection cn)
        {
            // First throws InvalidOperationException when no row has this DataType. With several
            // matches it returns whichever row the database yields first, since the query has no
            // ORDER BY.
            return GetList((new AndCondition(new List<IWhereCondition> { (new EqualCondition(Column.DataType, dataType)) }.ToArray())), cn).First();
        }
    }
}
