/*
 * Reads and writes a dictionary as a JSON array of objects, each written as {"key": k, "value":
 * v}. CanConvert and WriteJson handle only Dictionary<double, string>, while ReadJson builds a
 * Dictionary<TKey, TValue> and converts each key and value through Convert.
 */
using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System.ComponentModel;

namespace CYSADEX.Services.DataContracts.JsonConverters
{
	public class DictionaryConverter<TKey, TValue> : JsonConverter
	{
		public override bool CanWrite
		{
			get { return true; }
		}


		public override bool CanConvert(Type objectType)
		{
			return objectType == typeof(Dictionary<double, string>);
		}


		/// <summary>
		/// Null gives default(T), a value already of type T is cast directly, and anything else
		/// goes through the type's TypeConverter; a null conversion result also falls back to
		/// default(T).
		/// </summary>
		private T Convert<T>(object value)
		{
			if(value == null)
				return default(T);

			if(value.GetType() == typeof(T))
				return (T)value;

			//First Try to convert, by using the .NET default Converter
			object result = TypeDescriptor.GetConverter(typeof(T))?.ConvertFrom(value);

			//Set result to the default value, if not
			if(result == null)
				result = default(T);

			return (T)result;
		}


		public override object ReadJson(JsonReader reader, Type objectType, object existingValue, JsonSerializer serializer)
		{
			Dictionary<TKey, TValue> result = new Dictionary<TKey, TValue>();

			if(reader.TokenType == JsonToken.StartArray)
			{
				reader.Read();

				while(reader.TokenType != JsonToken.EndArray)
				{
					if(reader.TokenType == JsonToken.StartObject)
					{
						reader.Read();

						// Two object shapes are accepted. For {"key": 1.5, "value": "a"} the "key"
						// name is skipped to reach 1.5, and "value" is skipped to reach "a". For
						// {"2": "x"} the property name itself becomes the key, converted from "2"
						// to 2.0 by the double converter, and "x" is the value.
						while(reader.TokenType != JsonToken.EndObject)
						{
							var key = reader.Value;
							if(key.ToString().Equals("key", StringComparison.InvariantCultureIgnoreCase))
							{
								reader.Read();
								key = reader.Value;
							}
							var convertedKey = Convert<TKey>(key);

							reader.Read();
							var value = reader.Value;
							if(value == null || value.ToString().Equals("value", StringComparison.InvariantCultureIgnoreCase))
							{
								reader.Read();
								value = reader.Value;
							}
							var convertedValue = Convert<TValue>(value);

							// Dictionary.Add throws on a duplicate key, so repeated keys in the
							// input fail the whole read.
							result.Add(convertedKey, convertedValue);

							reader.Read();
						}

						reader.Read();
					}
					else
					{
						// Elements that are not objects are passed over.
						reader.Skip();
						// Skip jumps to the end of a nested array or object and leaves a primitive
						// in place; the following Read then moves to the next element.
						reader.Read();
					}
				}

				return result;
			}
			else if(reader.TokenType == JsonToken.Null)
			{
				return null;
			}

			throw new JsonSerializationException("Unexpected token!");
		}


		public override void WriteJson(JsonWriter writer, object value, JsonSerializer serializer)
		{
			if(value is Dictionary<double, string> dict)
			{
				writer.WriteStartArray();

				foreach(KeyValuePair<double, string> kvp in dict)
				{
					writer.WriteStartObject();

					new JProperty("key", kvp.Key).WriteTo(writer);
					new JProperty("value", kvp.Value).WriteTo(writer);

					writer.WriteEndObject();
				}

				writer.WriteEndArray();
			}
		}
	}
}
