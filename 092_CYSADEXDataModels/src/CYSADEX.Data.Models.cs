/*
 * Maps a set of database tables to Entity Framework Core entity classes, one class per table named
 * by its Table attribute. Most classes override every property of a legacy base class and attach
 * key, generation and display-name metadata, while a few stand alone. The central graph runs from
 * OrderCode through its OrderCodePart rows to their OrderCodeOption rows, each linked by a
 * nullable ID paired with a navigation property. Iterator definitions point back into that graph
 * by part and option key strings rather than by ID. Several classes add NotMapped members that
 * compute fallback values on each read and are never stored.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using Microsoft.EntityFrameworkCore;

namespace CYSADEX.Data.Models {
    /// <summary>
    /// Row of the NodeDescription table; each column overrides a member of the legacy base.
    /// </summary>
    [System.ComponentModel.DataAnnotations.Schema.TableAttribute("NodeDescription")]
    public class NodeDescription : NodeDescriptionLegacy
    {
        /// <summary>
        /// Name alone is the primary key and carries no generation attribute, so each row needs a
        /// distinct Name assigned before it is saved.
        /// </summary>
        [Key, DisplayName("Name"), Column("Name")]
        public override string Name { get; set; }

		[DisplayName("Parent")]
        public override string Parent { get; set; }
		
		[DisplayName("Titel")]
        public override string Titel { get; set; }
		
		[DisplayName("Bitmap")]
        public override double? Bitmap { get; set; }
		
		[DisplayName("MDSKey")]
        public override string MDSKey { get; set; }
		
		[DisplayName("Thumb")]
        public override string Thumb { get; set; }
		
		/// <summary>
		/// The Obsolete attribute's error flag is true, so any C# code that reads or writes this
		/// property fails to compile, though the property itself stays on the type.
		/// </summary>
		[Obsolete("DATAOBJECTCREATOR: This is obsolete.", true), DisplayName("ExpandAllOnSelect")]
        public override string ExpandAllOnSelect { get; set; }
		
		[DisplayName("WizardsList")]
        public override string WizardsList { get; set; }
		
		[DisplayName("PlugInName")]
        public override string PlugInName { get; set; }
		
		[DisplayName("ProductGroup")]
        public override string ProductGroup { get; set; }
		
		[DisplayName("ToolTip")]
        public override string ToolTip { get; set; }

		[DisplayName("Serie")]
        public override string Serie { get; set; }
		
		[DisplayName("SerieAlias")]
        public override string SerieAlias { get; set; }

		/// <summary>
		/// SortOrder is a short, so it only holds values from -32768 to 32767.
		/// </summary>
		[DisplayName("SortOrder")]
        public override short SortOrder { get; set; }
		
		[DisplayName("OnlyTest")]
        public override bool OnlyTest { get; set; }

		[DisplayName("CountryOfOrigin")]
        public override string CountryOfOrigin { get; set; }
	}
    /// <summary>
    /// Carries the same columns as NodeDescription plus MarketArea, but maps to the
    /// NodeDescriptionsByMarketArea table.
    /// </summary>
    [System.ComponentModel.DataAnnotations.Schema.TableAttribute("NodeDescriptionsByMarketArea")]
    public class NodeDescriptionByMarketArea : NodeDescriptionLegacy
    {
        /// <summary>
        /// The key is Name alone, and MarketArea takes no part in it, so within this entity each
        /// Name identifies exactly one row.
        /// </summary>
        [Key, DisplayName("Name"), Column("Name")]
        public override string Name { get; set; }

		[DisplayName("Parent")]
        public override string Parent { get; set; }
		
		[DisplayName("Titel")]
        public override string Titel { get; set; }
		
		[DisplayName("Bitmap")]
        public override double? Bitmap { get; set; }
		
		[DisplayName("MDSKey")]
        public override string MDSKey { get; set; }
		
		[DisplayName("Thumb")]
        public override string Thumb { get; set; }
		
		[Obsolete("DATAOBJECTCREATOR: This is obsolete.", true), DisplayName("ExpandAllOnSelect")]
        public override string ExpandAllOnSelect { get; set; }
		
		[DisplayName("WizardsList")]
        public override string WizardsList { get; set; }
		
		[DisplayName("PlugInName")]
        public override string PlugInName { get; set; }
		
		[DisplayName("ProductGroup")]
        public override string ProductGroup { get; set; }
		
		[DisplayName("ToolTip")]
        public override string ToolTip { get; set; }

		[DisplayName("Serie")]
        public override string Serie { get; set; }
		
		[DisplayName("SerieAlias")]
        public override string SerieAlias { get; set; }

		[DisplayName("SortOrder")]
        public override short SortOrder { get; set; }
		
		/// <summary>
		/// MarketArea is the only property here that does not override the legacy base, so it
		/// exists only on this class.
		/// </summary>
		[DisplayName("MarketArea")]
        public string MarketArea { get; set; }
		
		[DisplayName("OnlyTest")]
        public override bool OnlyTest { get; set; }

		[DisplayName("CountryOfOrigin")]
        public override string CountryOfOrigin { get; set; }
	}
    /// <summary>
    /// Row of the Nozzles table; every member overrides the legacy base, and this class puts a Key
    /// attribute on none of them.
    /// </summary>
    [System.ComponentModel.DataAnnotations.Schema.TableAttribute("Nozzles")]
    public class Nozzles : NozzlesLegacy
    {
		[DisplayName("Serie")]
        public override string Serie { get; set; }
		
		[DisplayName("MarketArea")]
        public override string MarketArea { get; set; }
		
		[DisplayName("Valid")]
        public override bool Valid { get; set; }
		
		[DisplayName("HXType")]
        public override string HXType { get; set; }
		
		[DisplayName("Type")]
        public override string Type { get; set; }
		
		[DisplayName("State")]
        public override string State { get; set; }
		
		/// <summary>
		/// a, b and di are non-nullable doubles, so a newly created instance holds 0 in each until
		/// they are set.
		/// </summary>
		[DisplayName("a")]
        public override double a { get; set; }
		
		[DisplayName("b")]
        public override double b { get; set; }
		
		[DisplayName("di")]
        public override double di { get; set; }
	}
    /// <summary>
    /// Root of the order-code graph: it owns parts, rules and technical-data mappings through the
    /// list properties below.
    /// </summary>
    [System.ComponentModel.DataAnnotations.Schema.TableAttribute("OrderCode")]
    public class OrderCode : OrderCodeLegacy
    {
        /// <summary>
        /// The key is generated by the database on insert, so a new OrderCode is added with
        /// OrderCodeID left at 0.
        /// </summary>
        [Key, DatabaseGeneratedAttribute(DatabaseGeneratedOption.Identity), DisplayName("OrderCodeID")]
        public override int OrderCodeID { get; set; }

		[DisplayName("Valid")]
        public override bool Valid { get; set; }
		
		[Obsolete("DATAOBJECTCREATOR: This is obsolete.", true), DisplayName("Manufacturer")]
        public override string Manufacturer { get; set; }
		
		[DisplayName("SerieID")]
        public override int SerieID { get; set; }

		/// <summary>
		/// The ID is compile-time obsolete, but the Separator navigation beside it is not, so C#
		/// code can still reach the separator through the navigation.
		/// </summary>
		[Obsolete("DATAOBJECTCREATOR: This is obsolete.", true), DisplayName("SeparatorID")]
        public override int? SeparatorID { get; set; }
        public Separator Separator { get; set; }

		[DisplayName("Comment")]
        public override string Comment { get; set; }
		
		[DisplayName("Layout")]
        public override string Layout { get; set; }
		
		[DisplayName("Version")]
        public override string Version { get; set; }
		
		[DisplayName("VDI110Filename")]
        public override string VDI110Filename { get; set; }
		
		[DisplayName("VDIPart")]
        public override int? VDIPart { get; set; }
		
		[DisplayName("VDICategory")]
        public override int? VDICategory { get; set; }

		[DisplayName("XBimCalculateSteps")]
        public override bool? XBimCalculateSteps { get; set; }

        /// <summary>
        /// None of these lists has an initializer, so they are null on a new instance until code
        /// assigns them or EF Core loads them; create the list before adding to it.
        /// </summary>
        public IList<OrderCodePart> OrderCodeParts { get; set; }

        public IList<Rules> Rules { get; set; }

        public IList<TechnicalDataMapping> TechnicalDataMappings { get; set; }
	}
    /// <summary>
    /// One selectable option inside an order-code part, with optional links to its part, a
    /// separator and a range.
    /// </summary>
    [System.ComponentModel.DataAnnotations.Schema.TableAttribute("OrderCodeOption")]
    public class OrderCodeOption : OrderCodeOptionLegacy
    {
        /// <summary>
        /// Database-generated identity key, left at 0 when the option is added.
        /// </summary>
        [Key, DatabaseGeneratedAttribute(DatabaseGeneratedOption.Identity), DisplayName("OrderCodeOptionID")]
        public override int OrderCodeOptionID { get; set; }

		[DisplayName("OptionTypeID")]
        public override int? OptionTypeID { get; set; }

		
		/// <summary>
		/// Nullable, so an option can be saved without belonging to any OrderCodePart; EF Core
		/// pairs it with the OrderCodePart navigation by name.
		/// </summary>
		[DisplayName("OrderCodePartID")]
        public override int? OrderCodePartID { get; set; }
        public OrderCodePart OrderCodePart { get; set; }

		[DisplayName("SeparatorID")]
        public override int? SeparatorID { get; set; }
        public Separator Separator { get; set; }

		[DisplayName("Valid")]
        public override bool Valid { get; set; }
		
		[DisplayName("Title")]
        public override string Title { get; set; }
		
		/// <summary>
		/// OptionIndex is a non-nullable int and defaults to 0 when not set.
		/// </summary>
		[DisplayName("OptionIndex")]
        public override int OptionIndex { get; set; }

		
		[DisplayName("RangeID")]
        public override int? RangeID { get; set; }
        public Range Range { get; set; }

		[DisplayName("OptionKey")]
        public override string OptionKey { get; set; }
		
		[DisplayName("ControlInfo")]
        public override string ControlInfo { get; set; }
		
		[DisplayName("ControlInfoTitle")]
        public override string ControlInfoTitle { get; set; }
		
		[DisplayName("Comment")]
        public override string Comment { get; set; }
		
		[DisplayName("State")]
        public override string State { get; set; }
		
		[DisplayName("OptionUnitFormat")]
        public override string OptionUnitFormat { get; set; }
		
		[DisplayName("GenConvRelevant")]
        public override bool GenConvRelevant { get; set; }
		
		[DisplayName("ControlInfoSettings")]
        public override string ControlInfoSettings { get; set; }
		
		[DisplayName("VdiRecordType")]
        public override int? VdiRecordType { get; set; }
		
		[DisplayName("VdiIsColor")]
        public override bool VdiIsColor { get; set; }
		
        /// <summary>
        /// Unlike its neighbours this property has no DisplayName attribute, so a component-model
        /// descriptor reports its plain property name.
        /// </summary>
        public override bool Vdi700Relevant { get; set; }
		
		[DisplayName("CheckboxGroupId")]
        public override string CheckboxGroupId { get; set; }
        /// <summary>
        /// Not initialized, so it stays null until assigned or loaded.
        /// </summary>
        public IList<Signature> Signatures { get; set; }
		
        /// <summary>
        /// Casts OptionTypeResolved to the TypeCode enum on every read, so a null OptionTypeID
        /// yields the enum member with value 0, and an OptionTypeID of 18 yields the member with
        /// value 18.
        /// </summary>
        [NotMapped]
        public TypeCode OptionType => (TypeCode)OptionTypeResolved;

		/// <summary>
		/// Falls back to "RelevantChangeable" when State is null, empty or whitespace: State "   "
		/// gives "RelevantChangeable", while State "Hidden" is returned unchanged.
		/// </summary>
		[NotMapped]
        public override string StateResolved => State != null && !string.IsNullOrWhiteSpace(State) ? State : "RelevantChangeable";
		
        /// <summary>
        /// Replaces a null OptionTypeID with 0 so OptionType always has an int to cast.
        /// </summary>
        [NotMapped]
        public override int OptionTypeResolved => OptionTypeID ?? 0;
		
        /// <summary>
        /// A null SeparatorID resolves to 2 for options, whereas OrderCodePart falls back to 1; for
        /// example, SeparatorID 5 stays 5 and null becomes 2.
        /// </summary>
        [NotMapped]
        public override int SeparatorResolved => SeparatorID ?? 2;
	}
    /// <summary>
    /// Standalone entity with no legacy base that names an order-code option by PartKey and
    /// OptionKey strings rather than by numeric ID, and belongs to one iterator definition.
    /// </summary>
    [System.ComponentModel.DataAnnotations.Schema.TableAttribute("OrderCodeOptionReferences")]
    public class OrderCodeOptionReference
    {
        /// <summary>
        /// A Guid key marked as generated on add, so callers do not supply it.
        /// </summary>
        [Key, DatabaseGeneratedAttribute(DatabaseGeneratedOption.Identity)]
        public Guid Id { get; set; }

        /// <summary>
        /// PartKey is Required, so a reference cannot be saved without one.
        /// </summary>
        [Required]
        public string PartKey { get; set; }

        /// <summary>
        /// OptionKey carries no Required attribute, so a reference may name a part with a null
        /// OptionKey.
        /// </summary>
        public string OptionKey { get; set; }

        /// <summary>
        /// Non-nullable Guid stored alongside the IteratorDefinition navigation below.
        /// </summary>
        public Guid Iterator_Id { get; set; }

        public ProductIteratorDefinition IteratorDefinition { get; set; }

        /// <summary>
        /// NotMapped and get-only, so the filter is never stored and can only be set by the
        /// three-argument constructor.
        /// </summary>
        [NotMapped]
        public Func<object, bool> SignatureDenyFilter { get; }

        /// <summary>
        /// An instance built through this constructor has null keys and a null SignatureDenyFilter.
        /// </summary>
        public OrderCodeOptionReference() { }

        /// <summary>
        /// Sets only the two keys and the optional filter; Id and Iterator_Id keep their defaults
        /// until the entity is added or attached to an iterator definition.
        /// </summary>
        public OrderCodeOptionReference(string partKey, string optionKey, Func<object, bool> signatureDenyFilter = null)
        {
            PartKey = partKey;
            OptionKey = optionKey;
            SignatureDenyFilter = signatureDenyFilter;
        }
    }
    /// <summary>
    /// Flat table named OrdercodeOptions, a different entity and table from OrderCodeOption despite
    /// the similar name.
    /// </summary>
    [System.ComponentModel.DataAnnotations.Schema.TableAttribute("OrdercodeOptions")]
    public class OrdercodeOptions : OrdercodeOptionsLegacy
    {
        [Key, DatabaseGeneratedAttribute(DatabaseGeneratedOption.Identity), DisplayName("Id")]
        public override int Id { get; set; }

		[DisplayName("Serie")]
        public override string Serie { get; set; }
		
		[DisplayName("Valid")]
        public override bool Valid { get; set; }
		
		/// <summary>
		/// Both version bounds are non-nullable decimals here, unlike the nullable bounds on
		/// Photos.
		/// </summary>
		[DisplayName("FromVersion")]
        public override decimal FromVersion { get; set; }
		
		[DisplayName("ToVersion")]
        public override decimal ToVersion { get; set; }
		
		[DisplayName("Produktgruppe")]
        public override string Produktgruppe { get; set; }
		
		[DisplayName("SerieLong")]
        public override string SerieLong { get; set; }
		
		[DisplayName("Type")]
        public override string Type { get; set; }
		
		[DisplayName("Number")]
        public override int Number { get; set; }
		
		[DisplayName("WizardRelevant")]
        public override bool WizardRelevant { get; set; }
		
		[DisplayName("Control")]
        public override string Control { get; set; }
		
		[DisplayName("Titel")]
        public override string Titel { get; set; }
		
		[DisplayName("Options")]
        public override string Options { get; set; }
		
		[DisplayName("OptionText")]
        public override string OptionText { get; set; }
		
		[DisplayName("OptionFlags")]
        public override string OptionFlags { get; set; }
		
		[DisplayName("Range")]
        public override string Range { get; set; }
		
		[DisplayName("RestrictionPart")]
        public override string RestrictionPart { get; set; }
		
		[DisplayName("Restriction")]
        public override string Restriction { get; set; }
		
		[DisplayName("RulePart")]
        public override string RulePart { get; set; }
		
		[DisplayName("RuleOption")]
        public override string RuleOption { get; set; }
		
		[DisplayName("RuleOptionText")]
        public override string RuleOptionText { get; set; }
		
		[DisplayName("LookPart")]
        public override string LookPart { get; set; }
		
		[DisplayName("BadValue")]
        public override string BadValue { get; set; }
		
		[DisplayName("GoodValue")]
        public override string GoodValue { get; set; }
		
		[DisplayName("RulesBadGoodText")]
        public override string RulesBadGoodText { get; set; }
		
		/// <summary>
		/// Compile-time obsolete: any code that references Attribute fails to build.
		/// </summary>
		[Obsolete("DATAOBJECTCREATOR: This is obsolete.", true), DisplayName("Attribute")]
        public override string Attribute { get; set; }
		
		[DisplayName("Part")]
        public override string Part { get; set; }
		
		[DisplayName("SI_Enum")]
        public override string SI_Enum { get; set; }
	}
    /// <summary>
    /// Part of an order code, stored in the OrdercodePart table, holding its options and an
    /// optional separator.
    /// </summary>
    [System.ComponentModel.DataAnnotations.Schema.TableAttribute("OrdercodePart")]
    public class OrderCodePart : OrderCodePartLegacy
    {
        [Key, DatabaseGeneratedAttribute(DatabaseGeneratedOption.Identity), DisplayName("OrderCodePartID")]
        public override int OrderCodePartID { get; set; }

		/// <summary>
		/// Compile-time obsolete, so the part type ID cannot be referenced from C#.
		/// </summary>
		[Obsolete("DATAOBJECTCREATOR: This is obsolete.", true), DisplayName("PartTypeID")]
        public override int? PartTypeID { get; set; }

		/// <summary>
		/// Nullable link back to the owning OrderCode, paired by name with the OrderCode navigation
		/// below.
		/// </summary>
		[DisplayName("OrderCodeID")]
        public override int? OrderCodeID { get; set; }
        public OrderCode OrderCode { get; set; }

		[DisplayName("SeparatorID")]
        public override int? SeparatorID { get; set; }
        public Separator Separator { get; set; }

		[DisplayName("PartInfo")]
        public override string PartInfo { get; set; }
		
		/// <summary>
		/// PartIndex is a non-nullable int and defaults to 0 when not set.
		/// </summary>
		[DisplayName("PartIndex")]
        public override int PartIndex { get; set; }
		
		[DisplayName("PartKey")]
        public override string PartKey { get; set; }
		
		[DisplayName("Comment")]
        public override string Comment { get; set; }
		
		[DisplayName("Title")]
        public override string Title { get; set; }
		
		[DisplayName("State")]
        public override string State { get; set; }
		
		[DisplayName("GenConvRelevant")]
        public override bool GenConvRelevant { get; set; }

        /// <summary>
        /// Options of this part; null until assigned or loaded, as with the lists on OrderCode.
        /// </summary>
        public IList<OrderCodeOption> Options { get; set; }

		/// <summary>
		/// Same fallback rule as OrderCodeOption: blank or null State reads as
		/// "RelevantChangeable".
		/// </summary>
		[NotMapped]
        public override string StateResolved => State != null && !string.IsNullOrWhiteSpace(State) ? State : "RelevantChangeable";

        /// <summary>
        /// A null SeparatorID resolves to 1 here, not 2 as on OrderCodeOption; SeparatorID 3 stays
        /// 3.
        /// </summary>
        [NotMapped]
        public override int SeparatorResolved => SeparatorID ?? 1;
	}
    /// <summary>
    /// Row of the Particulate_Diffusers_Data table, keyed by an Id with no generation attribute on
    /// it in this class.
    /// </summary>
    [System.ComponentModel.DataAnnotations.Schema.TableAttribute("Particulate_Diffusers_Data")]
    public class Particulate_Diffusers_Data : Particulate_Diffusers_DataLegacy
    {
        [Key, DisplayName("Id")]
        public override int Id { get; set; }

		[DisplayName("Type")]
        public override string Type { get; set; }
		
		[DisplayName("Variant1")]
        public override string Variant1 { get; set; }
		
		[DisplayName("Variant2")]
        public override string Variant2 { get; set; }
		
		[DisplayName("Variant3")]
        public override string Variant3 { get; set; }
		
		[DisplayName("Diffuser")]
        public override string Diffuser { get; set; }
		
		[DisplayName("DiffuserNominalSize")]
        public override string DiffuserNominalSize { get; set; }
		
		[DisplayName("Spigot")]
        public override string Spigot { get; set; }
		
		/// <summary>
		/// CasingHeight is nullable, whereas Width, Height, Depth and PleatDepth below are
		/// non-nullable ints.
		/// </summary>
		[DisplayName("CasingHeight")]
        public override int? CasingHeight { get; set; }
		
		[DisplayName("Medium")]
        public override string Medium { get; set; }
		
		[DisplayName("Construction")]
        public override string Construction { get; set; }
		
		[DisplayName("Width")]
        public override int Width { get; set; }
		
		[DisplayName("Height")]
        public override int Height { get; set; }
		
		[DisplayName("Depth")]
        public override int Depth { get; set; }
		
		[DisplayName("PleatDepth")]
        public override int PleatDepth { get; set; }
		
		/// <summary>
		/// ePM, Ei, ePM1, ePM2_5 and ePM10 are all nullable ints, so each can be absent
		/// independently.
		/// </summary>
		[DisplayName("ePM")]
        public override int? ePM { get; set; }
		
		[DisplayName("Ei")]
        public override int? Ei { get; set; }
		
		[DisplayName("ePM1")]
        public override int? ePM1 { get; set; }
		
		[DisplayName("ePM2_5")]
        public override int? ePM2_5 { get; set; }
		
		[DisplayName("ePM10")]
        public override int? ePM10 { get; set; }
		
		[DisplayName("Class")]
        public override string Class { get; set; }
		
		[DisplayName("Vnomh")]
        public override int Vnomh { get; set; }
		
		[DisplayName("Dpinit")]
        public override int Dpinit { get; set; }
		
		/// <summary>
		/// Afm is a required double, while K1, K2, K3 and m after it are nullable.
		/// </summary>
		[DisplayName("Afm")]
        public override double Afm { get; set; }
		
		[DisplayName("K1")]
        public override double? K1 { get; set; }
		
		[DisplayName("K2")]
        public override double? K2 { get; set; }
		
		[DisplayName("K3")]
        public override double? K3 { get; set; }
		
		[DisplayName("m")]
        public override double? m { get; set; }
	}
    /// <summary>
    /// Row of the Photos table, keyed by Id with no generation attribute on it in this class.
    /// </summary>
    [System.ComponentModel.DataAnnotations.Schema.TableAttribute("Photos")]
    public class Photos : PhotosLegacy
    {
        [Key, DisplayName("Id")]
        public override int Id { get; set; }

		[DisplayName("Serie")]
        public override string Serie { get; set; }
		
		[DisplayName("MarketArea")]
        public override string MarketArea { get; set; }
		
		[DisplayName("Valid")]
        public override bool Valid { get; set; }
		
		[DisplayName("INT")]
        public override bool? INT { get; set; }
		
		[DisplayName("DE")]
        public override bool? DE { get; set; }
		
		/// <summary>
		/// Number is a byte, so it holds 0 to 255; NumberOfPhotos and Typ are nullable bytes with
		/// the same range.
		/// </summary>
		[DisplayName("Number")]
        public override byte Number { get; set; }
		
		[DisplayName("Typ")]
        public override byte? Typ { get; set; }
		
		[DisplayName("PhotoKey")]
        public override string PhotoKey { get; set; }
		
		[DisplayName("Language")]
        public override string Language { get; set; }
		
		[DisplayName("Text")]
        public override string Text { get; set; }
		
		[DisplayName("Options")]
        public override string Options { get; set; }
		
		[DisplayName("FileSmall")]
        public override string FileSmall { get; set; }
		
		[DisplayName("FileLarge")]
        public override string FileLarge { get; set; }
		
		[DisplayName("NumberOfPhotos")]
        public override byte? NumberOfPhotos { get; set; }
		
		[DisplayName("ExtendedFile")]
        public override string ExtendedFile { get; set; }
		
		[DisplayName("PictureTitles")]
        public override string PictureTitles { get; set; }
		
		[DisplayName("ProductGroup")]
        public override string ProductGroup { get; set; }
		
		[DisplayName("BackGround")]
        public override string BackGround { get; set; }
		
		[DisplayName("Branch")]
        public override string Branch { get; set; }
		
		/// <summary>
		/// Version bounds are nullable decimals here, so either side may be missing.
		/// </summary>
		[DisplayName("FromVersion")]
        public override decimal? FromVersion { get; set; }
		
		[DisplayName("ToVersion")]
        public override decimal? ToVersion { get; set; }
		
		/// <summary>
		/// Both date columns are compile-time obsolete; code that touches them does not compile.
		/// </summary>
		[Obsolete("DATAOBJECTCREATOR: This is obsolete.", true), DisplayName("DateCreated")]
        public override DateTime? DateCreated { get; set; }
		
		[Obsolete("DATAOBJECTCREATOR: This is obsolete.", true), DisplayName("DateChanged")]
        public override DateTime? DateChanged { get; set; }
		
		[DisplayName("MDSDownloadFileName")]
        public override string MDSDownloadFileName { get; set; }
	}
    /// <summary>
    /// Stores a product definition under a Guid key that carries no generation attribute, so the
    /// caller assigns Id.
    /// </summary>
    [System.ComponentModel.DataAnnotations.Schema.TableAttribute("ProductDefinition")]
    public class ProductDefinition : ProductDefinitionLegacy
    {
        [Key, DisplayName("Id")]
        public override Guid Id { get; set; }

		[DisplayName("Version")]
        public override string Version { get; set; }
		
		/// <summary>
		/// Two string columns hold the definition, one named Universal and one named MsgPack.
		/// </summary>
		[DisplayName("DefinitionXml_Universal")]
        public override string DefinitionXml_Universal { get; set; }
		
		[DisplayName("DefinitionXml_MsgPack")]
        public override string DefinitionXml_MsgPack { get; set; }
	}
    /// <summary>
    /// Iterator definition with a kind, an optional serie and the option references it uses; every
    /// member is virtual so that proxy types can override them.
    /// </summary>
    [System.ComponentModel.DataAnnotations.Schema.TableAttribute("ProductIteratorDefinitions")]
    public class ProductIteratorDefinition
    {
        [Key, DatabaseGeneratedAttribute(DatabaseGeneratedOption.Identity)]
        public virtual Guid Id { get; set; }
	    
	    /// <summary>
	    /// Non-nullable int stored next to the IteratorKind navigation.
	    /// </summary>
	    public virtual int IteratorKind_Id { get; set; }

	    public virtual IteratorKind IteratorKind { get; set; }

        /// <summary>
        /// Nullable, so a definition may exist without a Serie.
        /// </summary>
        public virtual int? SerieId { get; set; }

        public virtual Serie Serie { get; set; }

        /// <summary>
        /// Inverse of OrderCodeOptionReference.IteratorDefinition: the references that belong to
        /// this definition.
        /// </summary>
        public virtual IList<OrderCodeOptionReference> UsedParts { get; set; }
    }
    /// <summary>
    /// Lookup row of the IteratorKinds table whose key is a plain int.
    /// </summary>
    [System.ComponentModel.DataAnnotations.Schema.TableAttribute("IteratorKinds")]
    public class IteratorKind
    {
        [Key]
        public virtual int Id { get; set; }

        public virtual string IteratorKindName { get; set; }

        /// <summary>
        /// Single reference back to one ProductIteratorDefinition rather than a collection.
        /// </summary>
        public virtual ProductIteratorDefinition Definition { get; set; }

        /// <summary>
        /// Returns the kind name, or null when IteratorKindName is unset.
        /// </summary>
        public override string ToString() => IteratorKindName;
    }
    /// <summary>
    /// Row of the Products_Weight_Data table, keyed by Id with no generation attribute on it in
    /// this class.
    /// </summary>
    [System.ComponentModel.DataAnnotations.Schema.TableAttribute("Products_Weight_Data")]
    public class Products_Weight_Data : Products_Weight_DataLegacy
    {
        [Key, DisplayName("Id")]
        public override int Id { get; set; }

		[DisplayName("Type")]
        public override string Type { get; set; }
		
		[DisplayName("Variant1")]
        public override string Variant1 { get; set; }
		
		[DisplayName("Variant2")]
        public override string Variant2 { get; set; }
		
		[DisplayName("Variant3")]
        public override string Variant3 { get; set; }
		
		[DisplayName("Variant4")]
        public override string Variant4 { get; set; }
		
		/// <summary>
		/// Size1 to Size3 are nullable ints, so a row may leave any of them empty.
		/// </summary>
		[DisplayName("Size1")]
        public override int? Size1 { get; set; }
		
		[DisplayName("Size2")]
        public override int? Size2 { get; set; }
		
		[DisplayName("Size3")]
        public override int? Size3 { get; set; }
		
		/// <summary>
		/// Weight, H0, B0 and K1 to K5 are all nullable doubles.
		/// </summary>
		[DisplayName("Weight")]
        public override double? Weight { get; set; }
		
		[DisplayName("H0")]
        public override double? H0 { get; set; }
		
		[DisplayName("B0")]
        public override double? B0 { get; set; }
		
		[DisplayName("K1")]
        public override double? K1 { get; set; }
		
		[DisplayName("K2")]
        public override double? K2 { get; set; }
		
		[DisplayName("K3")]
        public override double? K3 { get; set; }
		
		[DisplayName("K4")]
        public override double? K4 { get; set; }
		
		[DisplayName("K5")]
        public override double? K5 { get; set; }
	}
    /// <summary>
    /// Row of the ProductWizardSearchOCstructure table, whose Id is generated by the database on
    /// insert.
    /// </summary>
    [System.ComponentModel.DataAnnotations.Schema.TableAttribute("ProductWizardSearchOCstructure")]
    public class ProductWizardSearchOCstructure : ProductWizardSearchOCstructureLegacy
    {
        [Key, DatabaseGeneratedAttribute(DatabaseGeneratedOption.Identity), DisplayName("Id")]
        public override int Id { get; set; }

		[DisplayName("ProductSubsegment")]
        public override string ProductSubsegment { get; set; }
		
		[DisplayName("Part")]
        public override string Part { get; set; }
		
		[DisplayName("Option")]
        public override string Option { get; set; }
		
		/// <summary>
		/// SearchOrder is a non-nullable int and defaults to 0 when not set.
		/// </summary>
		[DisplayName("SearchOrder")]
        public override int SearchOrder { get; set; }
	}
}
