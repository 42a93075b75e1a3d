/*
 * Copies a TechnicalProperty into a SOAP-facing contract whose Values map is a
 * SerializableDictionary instead of a Dictionary. The constructor moves each field across one by
 * one. BomRelevant is not copied, because this type has no such member. There is no parameterless
 * constructor, so code must build instances from a TechnicalProperty, while the data contract
 * serializer creates them without calling a constructor.
 */
using System.Runtime.Serialization;
using CYSADEX.Core.Extensions;

namespace CYSADEX.Services.DataContracts
{
    [DataContract]
    public class SoapTechnicalProperty
    {
        /// <summary>
        /// Throws NullReferenceException when technicalProperty is null, because the first
        /// assignment already reads its Id.
        /// </summary>
        public SoapTechnicalProperty(TechnicalProperty technicalProperty)
        {
            Id = technicalProperty.Id;
            Symbol = technicalProperty.Symbol;
            Presentation = technicalProperty.Presentation;
            Description = technicalProperty.Description;
            DisplayUnit = technicalProperty.DisplayUnit;
            DisplayValue = technicalProperty.DisplayValue;
            Unit = technicalProperty.Unit;
            Precision = technicalProperty.Precision;
            Value = technicalProperty.Value;
            ValueMin = technicalProperty.ValueMin;
            ValueMax = technicalProperty.ValueMax;
            ValueZeroAllowed = technicalProperty.ValueZeroAllowed;
            ValueMinInclusive = technicalProperty.ValueMinInclusive;
            ValueMaxInclusive = technicalProperty.ValueMaxInclusive;
            ValidationType = technicalProperty.ValidationType;
            ValidationMessage = technicalProperty.ValidationMessage;

            // A null Values stays null rather than becoming an empty map; otherwise the source
            // dictionary is handed to the SerializableDictionary constructor.
            Values = technicalProperty.Values != null
                ? new SerializableDictionary<double, string>(technicalProperty.Values)
                : null;
        }

        [DataMember]
        public System.Guid Id { get; set; }
        
        [DataMember]
        public string Symbol { get; set; }

        [DataMember]
        public string Presentation { get; set; }

        [DataMember]
        public string Description { get; set; }

        [DataMember]
        public string DisplayUnit { get; set; }

        [DataMember]
        public string DisplayValue { get; set; }

        [DataMember]
        public string Unit { get; set; }

        [DataMember]
        public int Precision { get; set; }

        [DataMember]
        public double? Value { get; set; }

        [DataMember]
        public double? ValueMin { get; set; }

        [DataMember]
        public double? ValueMax { get; set; }

        [DataMember]
        public bool ValueZeroAllowed { get; set; }

        [DataMember]
        public bool ValueMinInclusive { get; set; }

        [DataMember]
        public bool ValueMaxInclusive { get; set; }

        [DataMember]
        public SerializableDictionary<double, string> Values { get; set; }

        [DataMember]
        public ValidationResultType ValidationType { get; set; }

        [DataMember]
        public string ValidationMessage { get; set; }
    }
}
