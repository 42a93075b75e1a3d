using Newtonsoft.Json;
using Newtonsoft.Json.Serialization;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Services.DataContracts.JsonConverters
{
    /// <summary>
    /// Writes any dictionary as a JSON array of key/value entries. For example, {"a":1} becomes
    /// [{"Key":"a","Value":1}].
    /// </summary>
    public class DictionaryAsArrayResolver : DefaultContractResolver
    {
        /// <summary>
        /// Types implementing either the non-generic IDictionary or any IDictionary&lt;,&gt;
        /// qualify. All other types keep the default contract.
        /// </summary>
        protected override JsonContract CreateContract(Type objectType)
        {
            // if IDictionary then always create Json array contract.
            if (objectType.GetInterfaces().Any(i => i == typeof(IDictionary) || (i.IsGenericType && i.GetGenericTypeDefinition() == typeof(IDictionary<,>))))
            {
                // `objectType` is IDictionary so create an Array contract
                return base.CreateArrayContract(objectType);
            }

            // For all other objects revert to standard behaviour
            return base.CreateContract(objectType);
        }
    }
}
