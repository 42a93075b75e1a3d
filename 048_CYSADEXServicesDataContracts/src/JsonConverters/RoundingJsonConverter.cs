/*
 * Write-only converter for double values. A whole number is written as an integer literal and any
 * other value in its normal form. ReadJson is never reached, since CanRead is false and the
 * default reader is used instead.
 */
using System;
using Newtonsoft.Json;

namespace CYSADEX.Services.DataContracts.JsonConverters
{
    public class RoundingJsonConverter: JsonConverter
    {
        public RoundingJsonConverter()
        {
        }

        public override bool CanRead => false;

        public override bool CanConvert(Type objectType)
        {
            return objectType == typeof(double);
        }

        public override object ReadJson(JsonReader reader, Type objectType, object existingValue, JsonSerializer serializer)
        {
            throw new NotImplementedException();
        }

        public override void WriteJson(JsonWriter writer, object value, JsonSerializer serializer)
        {
            // For example 3.0 passes IsWholeValue and is written as 3 through Convert.ToInt64,
            // while 2.5 fails it and is written as 2.5.
            writer.WriteRawValue(IsWholeValue(value) 
                ? JsonConvert.ToString(Convert.ToInt64(value)) 
                : JsonConvert.ToString(value));
        }

        private static bool IsWholeValue(object value)
        {
            if (value is double || value is float)
            {
                var doubleValue = Convert.ToDouble(value);
                // NaN is excluded because it never equals itself. Infinity and values outside the
                // 64-bit integer range are excluded so Convert.ToInt64 does not throw on them.
                return !double.IsNaN(doubleValue) && doubleValue == Math.Truncate(doubleValue)
                    && doubleValue >= long.MinValue && doubleValue < long.MaxValue;
            }

            return false;
        }
    }
}
