/*
 * Reads rows of [Products_Weight_Data] into read-only items. Each item holds a type, up to four
 * variant strings, three optional sizes and a set of optional double values. Every getter casts
 * its Column member to the reader ordinal, and the select list is generated from the same enum.
 * Unlike the other models shown, this class offers only the two GetList overloads and no
 * single-key lookup.
 */
using System;
using System.Linq;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
namespace CYSADEX.Data.Models
{
    #region Columns Enum

    #endregion
    #region Data Class

	/// <summary>
	/// Seventeen columns, from Id at ordinal 0 to K5 at ordinal 16, are exposed as read-only
	/// properties.
	/// </summary>
	public class Products_Weight_DataLegacy : DataCollectionItem
	{
		#region Constructors
		[EditorBrowsable(EditorBrowsableState.Never)]
		public Products_Weight_DataLegacy() { }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public Products_Weight_DataLegacy(IDataReader rdr)
			: base(rdr)
		{ }
		#endregion
		#region Properties
#region Column
        
[DisplayName("Id")] 
public virtual int Id {
get{ return this.GetNonNullableValue<int>((int)Models.Products_Weight_DataLegacy.Column.Id); }
set {}}
#endregion
#region Column
        
[DisplayName("Type")] 
public virtual string Type {
// Type is read through GetStringValue, while the four variant columns below use
// GetNullOrStringValue.
get{ return GetStringValue((int)Models.Products_Weight_DataLegacy.Column.Type); }
set {}}
#endregion
#region Column
        
[DisplayName("Variant1")] 
public virtual string Variant1 {
// Variant1 through Variant4 occupy ordinals 2 to 5.
get{ return GetNullOrStringValue((int)Models.Products_Weight_DataLegacy.Column.Variant1); }
set {}}
#endregion
#region Column
        
[DisplayName("Variant2")] 
public virtual string Variant2 {
get{ return GetNullOrStringValue((int)Models.Products_Weight_DataLegacy.Column.Variant2); }
set {}}
#endregion
#region Column
        
[DisplayName("Variant3")] 
public virtual string Variant3 {
get{ return GetNullOrStringValue((int)Models.Products_Weight_DataLegacy.Column.Variant3); }
set {}}
#endregion
#region Column
        
[DisplayName("Variant4")] 
public virtual string Variant4 {
get{ return GetNullOrStringValue((int)Models.Products_Weight_DataLegacy.Column.Variant4); }
set {}}
#endregion
#region Column
        
[DisplayName("Size1")] 
public virtual int? Size1 {
// Size1 to Size3, at ordinals 6 to 8, are int? read through GetNullableValue.
get{ return this.GetNullableValue<int>((int)Models.Products_Weight_DataLegacy.Column.Size1); }
set {}}
#endregion
#region Column
        
[DisplayName("Size2")] 
public virtual int? Size2 {
get{ return this.GetNullableValue<int>((int)Models.Products_Weight_DataLegacy.Column.Size2); }
set {}}
#endregion
#region Column
        
[DisplayName("Size3")] 
public virtual int? Size3 {
get{ return this.GetNullableValue<int>((int)Models.Products_Weight_DataLegacy.Column.Size3); }
set {}}
#endregion
#region Column
        
[DisplayName("Weight")] 
public virtual double? Weight {
// Weight at ordinal 9 and each later property are double?, so each is read through
// GetNullableValue<double>.
get{ return this.GetNullableValue<double>((int)Models.Products_Weight_DataLegacy.Column.Weight); }
set {}}
#endregion
#region Column
        
[DisplayName("H0")] 
public virtual double? H0 {
// H0 and B0 sit at ordinals 10 and 11.
get{ return this.GetNullableValue<double>((int)Models.Products_Weight_DataLegacy.Column.H0); }
set {}}
#endregion
#region Column
        
[DisplayName("B0")] 
public virtual double? B0 {
get{ return this.GetNullableValue<double>((int)Models.Products_Weight_DataLegacy.Column.B0); }
set {}}
#endregion
#region Column
        
[DisplayName("K1")] 
public virtual double? K1 {
// K1 through K5 follow at ordinals 12 to 16. K3, for example, is member 14, so it reads the
// fifteenth field of the select list.
get{ return this.GetNullableValue<double>((int)Models.Products_Weight_DataLegacy.Column.K1); }
set {}}
#endregion
#region Column
        
[DisplayName("K2")] 
public virtual double? K2 {
get{ return this.GetNullableValue<double>((int)Models.Products_Weight_DataLegacy.Column.K2); }
set {}}
#endregion
#region Column
        
[DisplayName("K3")] 
public virtual double? K3 {
get{ return this.GetNullableValue<double>((int)Models.Products_Weight_DataLegacy.Column.K3); }
set {}}
#endregion
#region Column
        
[DisplayName("K4")] 
public virtual double? K4 {
get{ return this.GetNullableValue<double>((int)Models.Products_Weight_DataLegacy.Column.K4); }
set {}}
#endregion
#region Column
        
[DisplayName("K5")] 
public virtual double? K5 {
get{ return this.GetNullableValue<double>((int)Models.Products_Weight_DataLegacy.Column.K5); }
set {}}
#endregion

		#endregion
		#region Enums Member Variable
		/// <summary>
		/// Expands to "select Id, Type, Variant1, ..., K4, K5 from [Products_Weight_Data]". The
		/// names are unbracketed and follow enum value order.
		/// </summary>
		private static string sql = $"select {string.Join(", ", Enum.GetNames(typeof(Column)))} from [Products_Weight_Data]";
		/// <summary>
		/// Positions here must match the property getters' expectations. Inserting a member before
		/// Weight, for instance, shifts Weight and every later value by one in both the query and
		/// the reader index.
		/// </summary>
		public enum Column
		{
    		#region Column
            
Id,
    		#endregion
    		#region Column
            
Type,
    		#endregion
    		#region Column
            
Variant1,
    		#endregion
    		#region Column
            
Variant2,
    		#endregion
    		#region Column
            
Variant3,
    		#endregion
    		#region Column
            
Variant4,
    		#endregion
    		#region Column
            
Size1,
    		#endregion
    		#region Column
            
Size2,
    		#endregion
    		#region Column
            
Size3,
    		#endregion
    		#region Column
            
Weight,
    		#endregion
    		#region Column
            
H0,
    		#endregion
    		#region Column
            
B0,
    		#endregion
    		#region Column
            
K1,
    		#endregion
    		#region Column
            
K2,
    		#endregion
    		#region Column
            
K3,
    		#endregion
    		#region Column
            
K4,
    		#endregion
    		#region Column
            
K5,
    		#endregion
		}
		#endregion
		#region Gets
		internal static DataCollection<Products_Weight_DataLegacy> GetList(DbConnection cn)
		{
			// Returns every row; with no GetByKey here, single-row lookups have to go through the
			// filtered overload.
			return new DataCollection<Products_Weight_DataLegacy>(sql, cn);
		}
		internal static DataCollection<Products_Weight_DataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			// The condition text is appended directly after the table name with no separator added
			// here. A null condition throws NullReferenceException.
			return new DataCollection<Products_Weight_DataLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		#endregion
	}
    #endregion
}
