/*
 * Maps rows of the [dbo].[Photos] table onto read-only PhotosLegacy items. The static sql string
 * lists every Column enum name in declaration order. Each property reads its value by casting its
 * Column member to an int, so a member's position in the enum is also its column's ordinal in the
 * result set. The GetList overloads pass that query, optionally with a condition appended, to
 * DataCollection, and GetByKey narrows it to one Id. Every setter is empty, so values come only
 * from the data the item was built from.
 */
using System;
using System.Collections.Generic;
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

	public class PhotosLegacy : DataCollectionItem
	{
		#region Constructors
		/// <summary>
		/// Both constructors are hidden from editor completion. The reader overload passes its
		/// IDataReader straight to the DataCollectionItem constructor and adds no logic of its own.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public PhotosLegacy() { }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public PhotosLegacy(IDataReader rdr)
			: base(rdr)
		{ }
		#endregion
		#region Properties
#region Column
        
[DisplayName("Id")] 
public virtual int Id {
// Column.Id is 0, so this reads the first field of the select list. The cast ties the property to
// a position, not to a column name.
get{ return this.GetNonNullableValue<int>((int)Models.PhotosLegacy.Column.Id); }
// The setter discards the value, so assigning Id leaves what the getter returns unchanged; the
// same holds for every property below.
set {}}
#endregion
#region Column
        
[DisplayName("Serie")] 
public virtual string Serie {
get{ return GetStringValue((int)Models.PhotosLegacy.Column.Serie); }
set {}}
#endregion
#region Column
        
[DisplayName("MarketArea")] 
public virtual string MarketArea {
get{ return GetStringValue((int)Models.PhotosLegacy.Column.MarketArea); }
set {}}
#endregion
#region Column
        
[DisplayName("Valid")] 
public virtual bool Valid {
// Valid is a plain bool read through GetNonNullableValue at ordinal 3, unlike INT and DE below,
// which are bool? read through GetNullableValue.
get{ return this.GetNonNullableValue<bool>((int)Models.PhotosLegacy.Column.Valid); }
set {}}
#endregion
#region Column
        
[DisplayName("INT")] 
public virtual bool? INT {
// INT sits at ordinal 4 and DE at ordinal 5. If a property's CLR type changes between nullable and
// non-nullable, its accessor must change with it.
get{ return this.GetNullableValue<bool>((int)Models.PhotosLegacy.Column.INT); }
set {}}
#endregion
#region Column
        
[DisplayName("DE")] 
public virtual bool? DE {
get{ return this.GetNullableValue<bool>((int)Models.PhotosLegacy.Column.DE); }
set {}}
#endregion
#region Column
        
[DisplayName("Number")] 
public virtual byte Number {
// Number (ordinal 6) is a non-nullable byte and Typ (ordinal 7) a nullable one, so the two go
// through different accessors despite sharing a type.
get{ return this.GetNonNullableValue<byte>((int)Models.PhotosLegacy.Column.Number); }
set {}}
#endregion
#region Column
        
[DisplayName("Typ")] 
public virtual byte? Typ {
get{ return this.GetNullableValue<byte>((int)Models.PhotosLegacy.Column.Typ); }
set {}}
#endregion
#region Column
        
[DisplayName("PhotoKey")] 
public virtual string PhotoKey {
get{ return GetStringValue((int)Models.PhotosLegacy.Column.PhotoKey); }
set {}}
#endregion
#region Column
        
[DisplayName("Language")] 
public virtual string Language {
// Language and the other optional text columns go through GetNullOrStringValue. Serie, MarketArea,
// PhotoKey and Text use the separate GetStringValue accessor.
get{ return GetNullOrStringValue((int)Models.PhotosLegacy.Column.Language); }
set {}}
#endregion
#region Column
        
[DisplayName("Text")] 
public virtual string Text {
get{ return GetStringValue((int)Models.PhotosLegacy.Column.Text); }
set {}}
#endregion
#region Column
        
[DisplayName("Options")] 
public virtual string Options {
get{ return GetNullOrStringValue((int)Models.PhotosLegacy.Column.Options); }
set {}}
#endregion
#region Column
        
[DisplayName("FileSmall")] 
public virtual string FileSmall {
get{ return GetNullOrStringValue((int)Models.PhotosLegacy.Column.FileSmall); }
set {}}
#endregion
#region Column
        
[DisplayName("FileLarge")] 
public virtual string FileLarge {
get{ return GetNullOrStringValue((int)Models.PhotosLegacy.Column.FileLarge); }
set {}}
#endregion
#region Column
        
[DisplayName("NumberOfPhotos")] 
public virtual byte? NumberOfPhotos {
get{ return this.GetNullableValue<byte>((int)Models.PhotosLegacy.Column.NumberOfPhotos); }
set {}}
#endregion
#region Column
        
[DisplayName("ExtendedFile")] 
public virtual string ExtendedFile {
get{ return GetNullOrStringValue((int)Models.PhotosLegacy.Column.ExtendedFile); }
set {}}
#endregion
#region Column
        
[DisplayName("PictureTitles")] 
public virtual string PictureTitles {
get{ return GetNullOrStringValue((int)Models.PhotosLegacy.Column.PictureTitles); }
set {}}
#endregion
#region Column
        
[DisplayName("ProductGroup")] 
public virtual string ProductGroup {
get{ return GetNullOrStringValue((int)Models.PhotosLegacy.Column.ProductGroup); }
set {}}
#endregion
#region Column
        
[DisplayName("BackGround")] 
public virtual string BackGround {
get{ return GetNullOrStringValue((int)Models.PhotosLegacy.Column.BackGround); }
set {}}
#endregion
#region Column
        
[DisplayName("Branch")] 
public virtual string Branch {
get{ return GetNullOrStringValue((int)Models.PhotosLegacy.Column.Branch); }
set {}}
#endregion
#region Column
        
[DisplayName("FromVersion")] 
public virtual decimal? FromVersion {
// FromVersion and ToVersion are decimal? at ordinals 20 and 21, both read through the nullable
// accessor.
get{ return this.GetNullableValue<decimal>((int)Models.PhotosLegacy.Column.FromVersion); }
set {}}
#endregion
#region Column
        
[DisplayName("ToVersion")] 
public virtual decimal? ToVersion {
get{ return this.GetNullableValue<decimal>((int)Models.PhotosLegacy.Column.ToVersion); }
set {}}
#endregion
#region Column
        /// <summary>
        /// DATAOBJECTCREATOR: This is obsolete.
        /// </summary>
		[Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
		[DisplayName("DateCreated")] 
public virtual DateTime? DateCreated {
// Because Obsolete is set with error true, any code that reads DateCreated or DateChanged fails to
// compile. Their Column members remain, so both columns are still selected and still hold ordinals
// 22 and 23.
get{ return this.GetNullableValue<DateTime>((int)Models.PhotosLegacy.Column.DateCreated); }
set {}}
#endregion
#region Column
        /// <summary>
        /// DATAOBJECTCREATOR: This is obsolete.
        /// </summary>
		[Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
		[DisplayName("DateChanged")] 
public virtual DateTime? DateChanged {
get{ return this.GetNullableValue<DateTime>((int)Models.PhotosLegacy.Column.DateChanged); }
set {}}
#endregion
#region Column
        
[DisplayName("MDSDownloadFileName")] 
public virtual string MDSDownloadFileName {
// MDSDownloadFileName is the last member, at ordinal 24, so it is the final field in the select
// list.
get{ return GetNullOrStringValue((int)Models.PhotosLegacy.Column.MDSDownloadFileName); }
set {}}
#endregion

		#endregion
		#region Enums Member Variable
		/// <summary>
		/// Built once at type initialization. Enum.GetNames returns names ordered by value, giving
		/// "select Id, Serie, MarketArea, ..., MDSDownloadFileName from [dbo].[Photos]" with 25
		/// columns. Names are not bracketed, so each is sent as a bare identifier.
		/// </summary>
		private static string sql = $"select {string.Join(", ", Enum.GetNames(typeof(Column)))} from [dbo].[Photos]";
		/// <summary>
		/// Values run from 0 to 24 in declaration order. Reordering, inserting or removing a member
		/// shifts both the select list and the ordinals the getters read. Renaming a member also
		/// changes the column name sent to the database.
		/// </summary>
		public enum Column
		{
    		#region Column
            
Id,
    		#endregion
    		#region Column
            
Serie,
    		#endregion
    		#region Column
            
MarketArea,
    		#endregion
    		#region Column
            
Valid,
    		#endregion
    		#region Column
            
INT,
    		#endregion
    		#region Column
            
DE,
    		#endregion
    		#region Column
            
Number,
    		#endregion
    		#region Column
            
Typ,
    		#endregion
    		#region Column
            
PhotoKey,
    		#endregion
    		#region Column
            
Language,
    		#endregion
    		#region Column
            
Text,
    		#endregion
    		#region Column
            
Options,
    		#endregion
    		#region Column
            
FileSmall,
    		#endregion
    		#region Column
            
FileLarge,
    		#endregion
    		#region Column
            
NumberOfPhotos,
    		#endregion
    		#region Column
            
ExtendedFile,
    		#endregion
    		#region Column
            
PictureTitles,
    		#endregion
    		#region Column
            
ProductGroup,
    		#endregion
    		#region Column
            
BackGround,
    		#endregion
    		#region Column
            
Branch,
    		#endregion
    		#region Column
            
FromVersion,
    		#endregion
    		#region Column
            
ToVersion,
    		#endregion
    		#region Column
            
DateCreated,
    		#endregion
    		#region Column
            
DateChanged,
    		#endregion
    		#region Column
            
MDSDownloadFileName,
    		#endregion
		}
		#endregion
		#region Gets
		internal static DataCollection<PhotosLegacy> GetList(DbConnection cn)
		{
			// Selects every row of the table with no filter.
			return new DataCollection<PhotosLegacy>(sql, cn);
		}
		internal static DataCollection<PhotosLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			// The condition text is appended directly after the table name with no separator added
			// here. A null whereCondition throws NullReferenceException before any DataCollection
			// is created.
			return new DataCollection<PhotosLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		internal static PhotosLegacy GetByKey(int id, DbConnection cn)
		{
			// Wraps a single EqualCondition on Id in an AndCondition and takes the first item
			// returned. If no row has that Id, First throws InvalidOperationException instead of
			// returning null. If several rows match, the first one returned wins.
			return GetList(
    			new AndCondition(
    				new List<IWhereCondition>() {
    					new EqualCondition(Models.PhotosLegacy.Column.Id, id)}.ToArray()), cn)
					.First();
		}
		#endregion
	}
    #endregion
}
