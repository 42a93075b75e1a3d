/*
 * Holds the saved state of one technical property and supplies a TypeConverter that turns that
 * state into a JSON string and back. Both directions use DataContractJsonSerializer for
 * TechnicalPropertyState, so the JSON field names are the DataMember property names. ConvertFrom
 * handles only strings and ConvertTo produces only strings. Any other type falls through to the
 * TypeConverter base, which throws NotSupportedException for conversions it cannot do.
 */
using System;
using System.Runtime.Serialization;
using System.ComponentModel;
using System.Runtime.Serialization.Json;
using System.Text;
using System.IO;

namespace CYSADEX.Services.DataContracts
{
    [Serializable]
    [DataContract]
    public class TechnicalPropertyState
    {
        [DataMember]
        public System.Guid Id { get; set; }

        [DataMember]
        public double? Value { get; set; }

        [DataMember]
        public string DisplayValue { get; set; }

        [DataMember]
        public string Name { get; set; }

        [DataMember]
        public string Symbol { get; set; }
    }

    public class TechnicalPropertyStateConverter : TypeConverter
    {
        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
        {
            if (sourceType == typeof(string))
            {
                return true;
            }

            return base.CanConvertFrom(context, sourceType);
        }

        public override object ConvertFrom(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value)
        {
            // A null input yields null without touching the serializer.
            if (value == null)
            {
                return null;
            }

            if (value is string content)
            {
                // The string is encoded as UTF-8 bytes for the serializer. Malformed JSON makes
                // ReadObject throw a SerializationException.
                var myStream = new MemoryStream(Encoding.UTF8.GetBytes(content));
                var jsonSerializer = new DataContractJsonSerializer(typeof(TechnicalPropertyState));
                return (TechnicalPropertyState)jsonSerializer.ReadObject(myStream);
            }

            return base.ConvertFrom(context, culture, value);
        }

        public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destinationType)
        {
            if (destinationType == typeof(string))
            {
                var stream = new MemoryStream();
                var jsonSerializer = new DataContractJsonSerializer(typeof(TechnicalPropertyState));
                // A value of any type other than TechnicalPropertyState makes WriteObject throw a
                // SerializationException.
                jsonSerializer.WriteObject(stream, value);
                // The stream is rewound after writing so the reader starts at the first byte;
                // StreamReader's default UTF-8 decoding matches the serializer's default output
                // encoding.
                stream.Position = 0;
                var reader = new StreamReader(stream);
                return reader.ReadToEnd();
            }

            return base.ConvertTo(context, culture, value, destinationType);
        }
    }
}
