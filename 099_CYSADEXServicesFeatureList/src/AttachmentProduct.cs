/*
 * Holds a series and an order code as a plain mutable pair, both set by the constructor.
 */
namespace CYSADEX.Services.FeatureList
{
    public class AttachmentProduct
    {
        public AttachmentProduct(string series, string oc)
        {
            this.Series = series;
            this.Ordercode = oc;
        }

        public string Series { get; set; }
        public string Ordercode { get; set; }
    }
}
