/*
 * Returns a product's images through ResultContainer: ProductImageResult holds one
 * ProductImageList, which groups ProductImage entries with two strings named ProductDynamicImage
 * and ProductGraph. Each ProductImage has a PimId, a Typ, a Text and an IsReportImage flag.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace CYSADEX.Services.DataContracts.OrdercodeService
{
    [DataContract]
    [Serializable]
    public class ProductImageResult : ResultContainer
    {
        /// <summary>
        /// Named ProductImageList rather than Result, unlike the other ResultContainer subclasses.
        /// </summary>
        [DataMember]
        public ProductImageList ProductImageList { get; set; }
    }

    public class ProductImageList
    {
        [DataMember]
        public List<ProductImage> ProductImages { get; set; }
        [DataMember]
        public String ProductDynamicImage { get; set; }
        [DataMember]
        public String ProductGraph { get; set; }
    }

    public class ProductImage
    {
        [DataMember]
        public string PimId { get; set; }
        [DataMember]
        public string Typ { get; set; }
        [DataMember]
        public string Text { get; set; }
        [DataMember]
        public bool IsReportImage { get; set; }
    }
}
