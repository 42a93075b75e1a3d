/*
 * Maps rows of the DR_AeroDynamicsData table to objects through Entity Framework Core by deriving
 * from DR_AeroDynamicsDataLegacy and overriding its properties. Every override forwards its getter
 * and setter straight to the base property, so the values are held by the base class and this
 * class adds only mapping and display attributes. Apart from the key Id and the string Serie, the
 * properties come in MIN, MAX and DEF triples of doubles. The six V and VRoom ones are nullable
 * and marked obsolete, and the rest are plain doubles.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using CYSADEX.Core;
using CYSADEX.Core.Extensions;
using Microsoft.EntityFrameworkCore;
using CYSADEX.Data.Validation;

namespace CYSADEX.Data.Models
{
	/// <summary>
	/// The Table attribute fixes the table name independently of the class name, so renaming the
	/// class keeps the mapping. Column names still default to the property names, so renaming a
	/// property changes the column EF Core looks for.
	/// </summary>
	[Table("DR_AeroDynamicsData")]
    public class DR_AeroDynamicsData : DR_AeroDynamicsDataLegacy
    {
		
		/// <summary>
		/// Key makes Id the primary key, so EF Core tracks entities by it, and a single context
		/// cannot track two instances with the same Id at once.
		/// </summary>
		[Key]
		[DisplayName("Id")]
		public override int Id
		{
			get { return base.Id; }
			set { base.Id = value; }
		} 
		
		[DisplayName("Serie")]
		public override string Serie
		{
			get { return base.Serie; }
			set { base.Serie = value; }
		} 
		
		/// <summary>
		/// These double? overrides still forward to the base despite the Obsolete error flag, so
		/// the value is stored as before. Being nullable, they map to columns that allow null, and
		/// a null reads back as no value rather than 0.
		/// </summary>
		[Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
		[DisplayName("V_MIN")]
		public override double? V_MIN
		{
			get { return base.V_MIN; }
			set { base.V_MIN = value; }
		} 
		
		[Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
		[DisplayName("V_MAX")]
		public override double? V_MAX
		{
			get { return base.V_MAX; }
			set { base.V_MAX = value; }
		} 
		
		[Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
		[DisplayName("V_DEF")]
		public override double? V_DEF
		{
			get { return base.V_DEF; }
			set { base.V_DEF = value; }
		} 
		
		[Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
		[DisplayName("VRoom_MIN")]
		public override double? VRoom_MIN
		{
			get { return base.VRoom_MIN; }
			set { base.VRoom_MIN = value; }
		} 
		
		[Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
		[DisplayName("VRoom_MAX")]
		public override double? VRoom_MAX
		{
			get { return base.VRoom_MAX; }
			set { base.VRoom_MAX = value; }
		} 
		
		[Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
		[DisplayName("VRoom_DEF")]
		public override double? VRoom_DEF
		{
			get { return base.VRoom_DEF; }
			set { base.VRoom_DEF = value; }
		} 
		
		/// <summary>
		/// From here on every bound is a plain double, which EF Core maps as a required column. A
		/// null in one of these columns makes loading the row fail instead of yielding 0.
		/// </summary>
		[DisplayName("TZL_MIN")]
		public override double TZL_MIN
		{
			get { return base.TZL_MIN; }
			set { base.TZL_MIN = value; }
		} 
		
		[DisplayName("TZL_MAX")]
		public override double TZL_MAX
		{
			get { return base.TZL_MAX; }
			set { base.TZL_MAX = value; }
		} 
		
		/// <summary>
		/// The overrides add no check across a triple, so TZL_MIN 5, TZL_MAX 2 and TZL_DEF 9 are
		/// stored exactly as given. Any ordering rule has to be kept by whatever code sets them.
		/// </summary>
		[DisplayName("TZL_DEF")]
		public override double TZL_DEF
		{
			get { return base.TZL_DEF; }
			set { base.TZL_DEF = value; }
		} 
		
		[DisplayName("TAL_MIN")]
		public override double TAL_MIN
		{
			get { return base.TAL_MIN; }
			set { base.TAL_MIN = value; }
		} 
		
		[DisplayName("TAL_MAX")]
		public override double TAL_MAX
		{
			get { return base.TAL_MAX; }
			set { base.TAL_MAX = value; }
		} 
		
		[DisplayName("TAL_DEF")]
		public override double TAL_DEF
		{
			get { return base.TAL_DEF; }
			set { base.TAL_DEF = value; }
		} 
		
		[DisplayName("RoomSide1_MIN")]
		public override double RoomSide1_MIN
		{
			get { return base.RoomSide1_MIN; }
			set { base.RoomSide1_MIN = value; }
		} 
		
		[DisplayName("RoomSide1_MAX")]
		public override double RoomSide1_MAX
		{
			get { return base.RoomSide1_MAX; }
			set { base.RoomSide1_MAX = value; }
		} 
		
		[DisplayName("RoomSide1_DEF")]
		public override double RoomSide1_DEF
		{
			get { return base.RoomSide1_DEF; }
			set { base.RoomSide1_DEF = value; }
		} 
		
		[DisplayName("RoomSide2_MIN")]
		public override double RoomSide2_MIN
		{
			get { return base.RoomSide2_MIN; }
			set { base.RoomSide2_MIN = value; }
		} 
		
		[DisplayName("RoomSide2_MAX")]
		public override double RoomSide2_MAX
		{
			get { return base.RoomSide2_MAX; }
			set { base.RoomSide2_MAX = value; }
		} 
		
		[DisplayName("RoomSide2_DEF")]
		public override double RoomSide2_DEF
		{
			get { return base.RoomSide2_DEF; }
			set { base.RoomSide2_DEF = value; }
		} 
		
		[DisplayName("RoomHeight_MIN")]
		public override double RoomHeight_MIN
		{
			get { return base.RoomHeight_MIN; }
			set { base.RoomHeight_MIN = value; }
		} 
		
		[DisplayName("RoomHeight_MAX")]
		public override double RoomHeight_MAX
		{
			get { return base.RoomHeight_MAX; }
			set { base.RoomHeight_MAX = value; }
		} 
		
		[DisplayName("RoomHeight_DEF")]
		public override double RoomHeight_DEF
		{
			get { return base.RoomHeight_DEF; }
			set { base.RoomHeight_DEF = value; }
		} 
		
		[DisplayName("AssemblyHeight_MIN")]
		public override double AssemblyHeight_MIN
		{
			get { return base.AssemblyHeight_MIN; }
			set { base.AssemblyHeight_MIN = value; }
		} 
		
		[DisplayName("AssemblyHeight_MAX")]
		public override double AssemblyHeight_MAX
		{
			get { return base.AssemblyHeight_MAX; }
			set { base.AssemblyHeight_MAX = value; }
		} 
		
		[DisplayName("AssemblyHeight_DEF")]
		public override double AssemblyHeight_DEF
		{
			get { return base.AssemblyHeight_DEF; }
			set { base.AssemblyHeight_DEF = value; }
		} 
		
		[DisplayName("ResidenceHeight_MIN")]
		public override double ResidenceHeight_MIN
		{
			get { return base.ResidenceHeight_MIN; }
			set { base.ResidenceHeight_MIN = value; }
		} 
		
		[DisplayName("ResidenceHeight_MAX")]
		public override double ResidenceHeight_MAX
		{
			get { return base.ResidenceHeight_MAX; }
			set { base.ResidenceHeight_MAX = value; }
		} 
		
		[DisplayName("ResidenceHeight_DEF")]
		public override double ResidenceHeight_DEF
		{
			get { return base.ResidenceHeight_DEF; }
			set { base.ResidenceHeight_DEF = value; }
		} 
		
		/// <summary>
		/// NumberOfOutlets is a double like the other bounds, so a count of 3 is held as 3.0, and
		/// callers that need a whole number must round or cast it themselves.
		/// </summary>
		[DisplayName("NumberOfOutlets_MIN")]
		public override double NumberOfOutlets_MIN
		{
			get { return base.NumberOfOutlets_MIN; }
			set { base.NumberOfOutlets_MIN = value; }
		} 
		
		[DisplayName("NumberOfOutlets_MAX")]
		public override double NumberOfOutlets_MAX
		{
			get { return base.NumberOfOutlets_MAX; }
			set { base.NumberOfOutlets_MAX = value; }
		} 
		
		[DisplayName("NumberOfOutlets_DEF")]
		public override double NumberOfOutlets_DEF
		{
			get { return base.NumberOfOutlets_DEF; }
			set { base.NumberOfOutlets_DEF = value; }
		} 
		
		/// <summary>
		/// TubeLength, TubeDistance and DistanceX follow the same triple pattern. A new triple
		/// needs an override here that matches a virtual base property of identical name and type,
		/// or the class will not compile.
		/// </summary>
		[DisplayName("TubeLength_MIN")]
		public override double TubeLength_MIN
		{
			get { return base.TubeLength_MIN; }
			set { base.TubeLength_MIN = value; }
		} 
		
		[DisplayName("TubeLength_MAX")]
		public override double TubeLength_MAX
		{
			get { return base.TubeLength_MAX; }
			set { base.TubeLength_MAX = value; }
		} 
		
		[DisplayName("TubeLength_DEF")]
		public override double TubeLength_DEF
		{
			get { return base.TubeLength_DEF; }
			set { base.TubeLength_DEF = value; }
		} 
		
		[DisplayName("TubeDistance_MIN")]
		public override double TubeDistance_MIN
		{
			get { return base.TubeDistance_MIN; }
			set { base.TubeDistance_MIN = value; }
		} 
		
		[DisplayName("TubeDistance_MAX")]
		public override double TubeDistance_MAX
		{
			get { return base.TubeDistance_MAX; }
			set { base.TubeDistance_MAX = value; }
		} 
		
		[DisplayName("TubeDistance_DEF")]
		public override double TubeDistance_DEF
		{
			get { return base.TubeDistance_DEF; }
			set { base.TubeDistance_DEF = value; }
		} 
		
		[DisplayName("DistanceX_MIN")]
		public override double DistanceX_MIN
		{
			get { return base.DistanceX_MIN; }
			set { base.DistanceX_MIN = value; }
		} 
		
		[DisplayName("DistanceX_MAX")]
		public override double DistanceX_MAX
		{
			get { return base.DistanceX_MAX; }
			set { base.DistanceX_MAX = value; }
		} 
		
		[DisplayName("DistanceX_DEF")]
		public override double DistanceX_DEF
		{
			get { return base.DistanceX_DEF; }
			set { base.DistanceX_DEF = value; }
		} 
		
	}
}
