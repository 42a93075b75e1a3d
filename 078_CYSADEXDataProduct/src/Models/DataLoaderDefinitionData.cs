/*
 * Defines the records that make up a product definition and the records that hold a configured
 * product's values. The definition types derive from DefinitionDataBase and carry both
 * DataContract and MessagePack markings, so either base64 column that DataService reads can decode
 * into the same types. ProductDefinitionData is the root; it holds lists of property sets,
 * formulas, strategies and data loaders, and each of these holds further lists. ProductData,
 * TechnicalPropertySetData and TechnicalPropertyData have no MessagePack keys and serialize only
 * through DataContract, XmlSerializer or [Serializable]. MessagePack finds members by their
 * integer Key, so every Key number is part of the stored format.
 */
#region

using MessagePack;
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using System.Xml.Serialization;

#endregion

namespace CYSADEX.Data.Product.Models
{
    /// <summary>
    /// Serializable data class
    /// </summary>
    [Serializable]
    [DataContract]
    [MessagePackObject(false)]
    public class DataLoaderDefinitionData : DefinitionDataBase
    {
        /// <summary>
        /// With MessagePackObject(false), members are written as an array indexed by Key. This
        /// type's keys (0 to 5 from the base, then 42, 43, 44, 48 and 49) produce a 50-slot array
        /// whose unused slots are nil, and renumbering a key makes previously stored bytes land in
        /// the wrong member.
        /// </summary>
        [DataMember]
        [Key(42)]
        public string RepositoryTypeName { get; set; }

        /// <summary>
        /// DataContractSerializer runs no constructor, so data lacking Initial leaves it false.
        /// </summary>
        [DataMember]
        [Key(43)]
        public bool Initial { get; set; }

        /// <summary>
        /// Key 44 here and key 49 on Mappings equal the Union tags of their element types on
        /// DefinitionDataBase. Member keys and union tags are separate numbering schemes, and a
        /// list absent from DataContract data reads as null rather than empty.
        /// </summary>
        [DataMember]
        [XmlArray]
        [Key(44)]
        public List<DataLoaderFilterDefinitionData> Filters { get; set; }

        /// <summary>
        /// Keys 45 to 47 are used only by DataLoaderFilterDefinitionData; MessagePack keys must be
        /// unique only within one type, so here they are just nil slots.
        /// </summary>
        [DataMember]
        [Key(48)]
        public int ExpectedResultsCount { get; set; }

        [DataMember]
        [XmlArray]
        [Key(49)]
        public List<DataLoaderMappingDefinitionData> Mappings { get; set; }
    }

    /// <summary>
    /// Serializable data class
    /// </summary>
    [Serializable]
    [DataContract]
    [MessagePackObject(false)]
    public class DataLoaderFilterDefinitionData : DefinitionDataBase
    {
        /// <summary>
        /// The same property name sits under Key 45 here and Key 50 in
        /// DataLoaderMappingDefinitionData; each class reads its own slot.
        /// </summary>
        [DataMember]
        [Key(45)]
        public string FieldName { get; set; }

        /// <summary>
        /// IsRequired = false is the DataContract default, so FieldType behaves on absence just
        /// like the unmarked members beside it.
        /// </summary>
        [DataMember(IsRequired = false)]
        [Key(46)]
        public string FieldType { get; set; }

        [DataMember]
        [Key(47)]
        public string FilterExpression { get; set; }
    }

    /// <summary>
    /// Serializable data class
    /// </summary>
    [Serializable]
    [DataContract]
    [MessagePackObject(false)]
    public class DataLoaderMappingDefinitionData : DefinitionDataBase
    {
        [DataMember]
        [Key(50)]
        public string FieldName { get; set; }

        [DataMember]
        [Key(51)]
        public string Unit { get; set; }

        /// <summary>
        /// Only the Guid of the technical property is stored, not the definition object itself.
        /// </summary>
        [DataMember]
        [Key(52)]
        public Guid TechnicalPropertyId { get; set; }

        /// <summary>
        /// Target is a bare int with no enum in this file; data lacking it reads as 0.
        /// </summary>
        [DataMember]
        [Key(53)]
        public int Target { get; set; }
    }

    /// <summary>
    /// Union tags let MessagePack write a value declared as DefinitionDataBase as a tag plus object
    /// and choose the concrete type when reading it. Each tag repeats the Key of the list member
    /// that holds that type, for example 6 for ProductDefinitionData.TechnicalPropertySets, and a
    /// subtype missing from this list cannot be written through the base type.
    /// </summary>
    [Serializable]
    [DataContract]
    [Union(6, typeof(TechnicalPropertySetDefinitionData))]
    [Union(7, typeof(TechnicalPropertyDefinitionData))]
    [Union(20, typeof(FormulaDefinitionData))]
    [Union(22, typeof(FormulaParameterDefinitionData))]
    [Union(29, typeof(StrategyDefinitionData))]
    [Union(32, typeof(StrategyTechnicalPropertySetDefinitionData))]
    [Union(35, typeof(StrategyTechnicalPropertyDefinitionData))]
    [Union(41, typeof(DataLoaderDefinitionData))]
    [Union(44, typeof(DataLoaderFilterDefinitionData))]
    [Union(49, typeof(DataLoaderMappingDefinitionData))]
    [MessagePackObject(false)]
    public abstract class DefinitionDataBase
    {
        /// <summary>
        /// Keys 0 to 5 belong to the base and are shared by every subtype, which is why every
        /// subtype key in this file is 6 or higher; DataContract also writes these base members
        /// before those of the subtype.
        /// </summary>
        [DataMember]
        [Key(0)]
        public Guid Id { get; set; }

        [DataMember]
        [Key(1)]
        public string Name { get; set; }

        [DataMember]
        [Key(2)]
        public string Description { get; set; }

        /// <summary>
        /// Comment is used to add custom information to the product definition. The meaning is defined by the customers.
        /// </summary>
        [DataMember]
        [Key(3)]
        public string Comment { get; set; }

        /// <summary>
        /// A non-nullable DateTime, so data lacking it reads as DateTime.MinValue.
        /// </summary>
        [DataMember]
        [Key(4)]
        public DateTime LastChangeDateTime { get; set; }

        [DataMember]
        [Key(5)]
        public string LastChangeUser { get; set; }
    }

    /// <summary>
    /// Serializable data class
    /// </summary>
    [Serializable]
    [DataContract]
    [MessagePackObject(false)]
    public class FormulaDefinitionData : DefinitionDataBase
    {
        /// <summary>
        /// Keys jump from 22 to 27 because 23 to 26 are used by FormulaParameterDefinitionData;
        /// this type still writes 28 slots, with 6 to 20 and 23 to 26 nil.
        /// </summary>
        [DataMember]
        [Key(21)]
        public string Expression { get; set; }

        [DataMember]
        [XmlArray]
        [Key(22)]
        public List<FormulaParameterDefinitionData> Parameters { get; set; }

        [DataMember]
        [Key(27)]
        public string Unit { get; set; }
    }

    /// <summary>
    /// Serializable data class
    /// </summary>
    [Serializable]
    [DataContract]
    [MessagePackObject(false)]
    public class FormulaParameterDefinitionData : DefinitionDataBase
    {
        [DataMember]
        [Key(23)]
        public Guid TechnicalPropertyId { get; set; }

        /// <summary>
        /// Source is a bare int; data lacking it reads as 0.
        /// </summary>
        [DataMember]
        [Key(24)]
        public int Source { get; set; }

        /// <summary>
        /// An Obsolete attribute with error set to true makes any C# reference to Symbol a compile
        /// error, but it has no effect at run time. Serializers that work by reflection therefore
        /// still see this member under Key 25 and its DataMember name.
        /// </summary>
        [DataMember]
        [Obsolete("OBSOLETE", true)]
        [Key(25)]
        public string Symbol { get; set; }

        [DataMember]
        [Key(26)]
        public string Unit { get; set; }
    }

    /// <summary>
    /// Serializable data class
    /// </summary>
    [Serializable]
    [DataContract]
    public class ProductData
    {
        /// <summary>
        /// The ProductData Id. This is a reference to the serialized database object (product id)
        /// </summary>
        [DataMember]
        public Guid Id { get; set; }

        /// <summary>
        /// The inner product id. This is the definition of product
        /// </summary>
        [DataMember]
        public Guid ProductId { get; set; }

        /// <summary>
        /// ProductData has no MessagePack attributes and points at definitions only through Guids
        /// such as ProductId and StrategyId.
        /// </summary>
        [DataMember]
        public int SerieId { get; set; }

        [DataMember]
        public string Serie { get; set; }

        [DataMember]
        public CYSADEX.Core.Model.IState.IOrdercodeState OrdercodeState { get; set; }

        [DataMember]
        public Guid StrategyId { get; set; }

        [DataMember]
        [XmlArray]
        public IList<TechnicalPropertySetData> TechnicalPropertySets { get; set; }

        /// <summary>
        /// EmitDefaultValue = false leaves UnitSystem out of the written XML when it is null, and
        /// IsRequired = false lets data without it load as null.
        /// </summary>
        [DataMember(EmitDefaultValue = false, IsRequired = false)]
        public string UnitSystem { get; set; }

        /// <summary>
        /// The same rule applies to AccessorySelection, which is omitted when null; Dictionary keys
        /// are unique, so each Guid maps to exactly one selection.
        /// </summary>
        [DataMember(EmitDefaultValue = false, IsRequired = false)]
        public Dictionary<Guid, AccessorySelectionData> AccessorySelection { get; set; }

        /// <summary>
        /// Nullable so that an unset value (null, not written) can be told apart from an explicit
        /// false, which is written.
        /// </summary>
        [DataMember(EmitDefaultValue = false, IsRequired = false)]
        public bool? ReduceView { get; set; }




        /// <summary>
        /// Define to which version of EasyProductfinder the serializing has been done
        /// This is for differentiating while deserializing the teh classes
        /// </summary>
        [DataMember(EmitDefaultValue = false, IsRequired = false)]
        public Version CYSADEXVersion { get; set; }


        /// <summary>
        /// Define that the listfilter controls are not visible or visible
        /// In json is set the xml
        /// </summary>
        [DataMember(EmitDefaultValue = false, IsRequired = false)]
        public string ListFilterData { get; set; }
    }

    /// <summary>
    /// Serializable data class
    /// </summary>
    [Serializable]
    [DataContract]
    [MessagePackObject(false)]
    public class ProductDefinitionData : DefinitionDataBase
    {
        /// <summary>
        /// This is the root type that DataService decodes and caches. Its lists hold full
        /// definitions, while StrategyId (Key 28) and the strategy child records refer to entries
        /// only by Guid. Its highest key is 41, so it writes 42 slots.
        /// </summary>
        [DataMember]
        [XmlArray]
        [Key(6)]
        public List<TechnicalPropertySetDefinitionData> TechnicalPropertySets { get; set; }

        [DataMember]
        [XmlArray]
        [Key(20)]
        public List<FormulaDefinitionData> Formulas { get; set; }

        [DataMember]
        [Key(28)]
        public Guid StrategyId { get; set; }

        [DataMember]
        [XmlArray]
        [Key(29)]
        public List<StrategyDefinitionData> Strategies { get; set; }
        
        [DataMember]
        [XmlArray]
        [Key(41)]
        public List<DataLoaderDefinitionData> Loaders { get; set; }
    }

    [Serializable]
    [DataContract]
    [MessagePackObject(false)]
    public class StrategyDataLoaderDefinitionData : DefinitionDataBase
    {
        /// <summary>
        /// Key 6 is reused here because keys are scoped to one type. This type is absent from the
        /// Union list, which has no effect on the concretely typed List in StrategyDefinitionData.
        /// </summary>
        [DataMember]
        [Key(6)]
        public Guid DataLoaderId { get; set; }
    }

    /// <summary>
    /// Serializable data class
    /// </summary>
    [Serializable]
    [DataContract]
    [MessagePackObject(false)]
    public class StrategyDefinitionData : DefinitionDataBase
    {
        /// <summary>
        /// Both are optional in DataContract data; when missing they read as null and 0.
        /// </summary>
        [DataMember(IsRequired = false)]
        [Key(30)]
        public string ConditionExpression { get; set; }

        [DataMember(IsRequired = false)]
        [Key(31)]
        public int Sort { get; set; }

        [DataMember]
        [XmlArray]
        [Key(32)]
        public List<StrategyTechnicalPropertySetDefinitionData> StrategyTechnicalPropertySets { get; set; }
        
        /// <summary>
        /// Keys 9 and 10 are lower than this type's keys 30 to 32. MessagePack orders the array by
        /// key, so these lists occupy slots 9 and 10 regardless of where they are declared, and the
        /// array has 33 slots.
        /// </summary>
        [DataMember]
        [XmlArray]
        [Key(9)]
        public List<StrategyDataLoaderDefinitionData> StrategyDataLoaders { get; set; }

        [DataMember]
        [XmlArray]
        [Key(10)]
        public List<StrategyFormulaDefinitionData> StrategyFormulas { get; set; }
    }

    [Serializable]
    [DataContract]
    [MessagePackObject(false)]
    public class StrategyFormulaDefinitionData : DefinitionDataBase
    {
        /// <summary>
        /// Keys 6 to 8 together with the base keys 0 to 5 give a 9-slot array with no gaps.
        /// </summary>
        [DataMember]
        [Key(6)]
        public Guid TechnicalPropertyId { get; set; }

        [DataMember]
        [Key(7)]
        public int Target { get; set; }

        [DataMember]
        [Key(8)]
        public Guid FormulaId { get; set; }
    }

    /// <summary>
    /// Serializable data class
    /// </summary>
    [Serializable]
    [DataContract]
    [MessagePackObject(false)]
    public class StrategyTechnicalPropertyDefinitionData : DefinitionDataBase
    {
        [DataMember]
        [Key(36)]
        public Guid TechnicalPropertyId { get; set; }

        /// <summary>
        /// Mode, Relevance and Sort are bare ints; data lacking them reads as 0.
        /// </summary>
        [DataMember]
        [Key(37)]
        public int Mode { get; set; }

        [DataMember]
        [Key(38)]
        public int Relevance { get; set; }

        [DataMember]
        [Key(39)]
        public int Sort { get; set; }

        [DataMember]
        [Key(40)]
        public Guid StrategyId { get; set; }
    }

    /// <summary>
    /// Serializable data class
    /// </summary>
    [Serializable]
    [DataContract]
    [MessagePackObject(false)]
    public class StrategyTechnicalPropertySetDefinitionData : DefinitionDataBase
    {
        /// <summary>
        /// Only the Guid of the property set definition is stored, not the set itself.
        /// </summary>
        [DataMember]
        [Key(33)]
        public Guid TechnicalPropertySetId { get; set; }

        [DataMember]
        [Key(34)]
        public int Sort { get; set; }

        [DataMember]
        [XmlArray]
        [Key(35)]
        public List<StrategyTechnicalPropertyDefinitionData> StrategyTechnicalProperties { get; set; }
    }

    /// <summary>
    /// Serializable data class
    /// </summary>
    [Serializable]
    [DataContract]
    public class TechnicalPropertyData : IDeserializationCallback
    {
        /// <summary>
        /// TechnicalPropertyData has no MessagePack keys and is carried inside
        /// TechnicalPropertySetData.Properties.
        /// </summary>
        [DataMember]
        public Guid Id { get; set; }

        [DataMember]
        public Guid TechnicalPropertyId { get; set; }

        [DataMember]
        public double Value { get; set; }

        /// <summary>
        /// The private field carries the DataMember and the Values property does not, so
        /// DataContractSerializer writes the dictionary once, under the name values.
        /// EmitDefaultValue = false omits it when it is null.
        /// </summary>
        [DataMember(IsRequired = false, EmitDefaultValue = false)]
        private Dictionary<double, string> values;

        [DataMember(IsRequired = false, EmitDefaultValue = false)]
        public bool ValueEmptyAllowed { get; set; }

        [DataMember]
        public bool ValueZeroAllowed { get; set; }

        [DataMember]
        public double ValueMin { get; set; }

        /// <summary>
        /// NaN compares false with every number, so a test such as value &lt; ValueMinWarn returns
        /// false when the limit is unset.
        /// </summary>
        [DataMember(IsRequired = false)]
        public double ValueMinWarn { get; set; }

        [DataMember]
        public bool ValueMinInclusive { get; set; }

        [DataMember]
        public double ValueMax { get; set; }

        [DataMember(IsRequired = false)]
        public double ValueMaxWarn { get; set; }

        [DataMember]
        public bool ValueMaxInclusive { get; set; }

        /// <summary>
        /// The thresholds are optional too but get no NaN preset in OnDeserializing, so absent
        /// values read as 0.
        /// </summary>
        [DataMember(IsRequired = false)]
        public double ValueThresholdLower { get; set; }

        [DataMember(IsRequired = false)]
        public double ValueThresholdUpper { get; set; }

        [DataMember]
        public string Unit { get; set; }

        [DataMember]
        public int Mode { get; set; }

        [DataMember]
        public int Relevance { get; set; }

        /// <summary>
        /// Get and set pass the field through unchanged, so callers share the deserialized
        /// dictionary instance.
        /// </summary>
        public Dictionary<double, string> Values
        {
            get { return values; }
            set { values = value; }
        }

        [OnDeserializing]
        private void OnDeserializing(StreamingContext context)
        {
            // Sets both warn limits to NaN before the stored members are read, so a limit absent
            // from stored data reads as NaN rather than 0.
            this.ValueMinWarn = double.NaN;
            this.ValueMaxWarn = double.NaN;
        }

        /// <summary>
        /// This IDeserializationCallback runs after the object is filled, so it leaves the warn
        /// limits as read; OnDeserializing has set them beforehand.
        /// </summary>
        public void OnDeserialization(object sender)
        {
        }
    }

    /// <summary>
    /// Serializable data class
    /// </summary>
    [Serializable]
    [DataContract]
    [MessagePackObject(false)]
    public class TechnicalPropertyDefinitionData : DefinitionDataBase
    {
        /// <summary>
        /// Keys 8 to 18 follow the base's 0 to 5, leaving slots 6 and 7 nil, so the array has 19
        /// slots.
        /// </summary>
        [DataMember]
        [Key(8)]
        public string Symbol { get; set; }

        [DataMember]
        [Key(9)]
        public string Unit { get; set; }

        [DataMember]
        [Key(10)]
        public int Precision { get; set; }

        /// <summary>
        /// Value, ValueMin and ValueMax are nullable here, unlike the plain doubles in
        /// TechnicalPropertyData, so an unset definition value is null rather than 0 or NaN.
        /// </summary>
        [DataMember]
        [Key(11)]
        public double? Value { get; set; }

        [DataMember]
        [Key(12)]
        public bool ValueZeroAllowed { get; set; }

        [DataMember]
        [Key(13)]
        public double? ValueMin { get; set; }

        [DataMember]
        [Key(14)]
        public bool ValueMinInclusive { get; set; }

        [DataMember]
        [Key(15)]
        public double? ValueMax { get; set; }

        [DataMember]
        [Key(16)]
        public bool ValueMaxInclusive { get; set; }

        [DataMember]
        [Key(17)]
        public int Mode { get; set; }

        [DataMember]
        [Key(18)]
        public int Relevance { get; set; }
    }

    /// <summary>
    /// Serializable data class
    /// </summary>
    [Serializable]
    [DataContract]
    public class TechnicalPropertySetData
    {
        /// <summary>
        /// Groups the TechnicalPropertyData of one set for a ProductData; TechnicalPropertySetId
        /// holds the Guid of a set definition, and Id is a separate Guid.
        /// </summary>
        [DataMember]
        public Guid Id { get; set; }

        [DataMember]
        public Guid TechnicalPropertySetId { get; set; }

        [DataMember]
        [XmlArray]
        public IList<TechnicalPropertyData> Properties { get; set; }
    }

    /// <summary>
    /// Serializable data class
    /// </summary>
    [Serializable]
    [DataContract]
    [MessagePackObject(false)]
    public class TechnicalPropertySetDefinitionData : DefinitionDataBase
    {
        /// <summary>
        /// Key 7 for the list and 19 for Type give a 20-slot array, with slot 6 and slots 8 to 18
        /// nil.
        /// </summary>
        [DataMember]
        [XmlArray]
        [Key(7)]
        public List<TechnicalPropertyDefinitionData> TechnicalProperties { get; set; }

        /// <summary>
        /// Type is a bare int with no enum in this file; data lacking it reads as 0.
        /// </summary>
        [DataMember]
        [Key(19)]
        public int Type { get; set; }
    }
}
