/*
 * Declares two result wrappers over ResultContainer: ProductResult holds a single Product, and
 * MultiProductResult holds a sequence of Product entries.
 */
using System.Runtime.Serialization;
using System;
using System.Collections.Generic;

namespace CYSADEX.Services.DataContracts.OrdercodeService
{
    [DataContract]
    [Serializable]
    public class ProductResult : ResultContainer
    {
        [DataMember]
        public Product Result { get; set; }
    }

    [DataContract]
    [Serializable]
    public class MultiProductResult : ResultContainer
    {
        [DataMember]
        public IEnumerable<Product> Result { get; set; }
    }
}
