/*
 * One operation point input: a string id, name, optional decimal default, description and optional
 * parent key.
 */
namespace DorsaTor.Models
{
    class OperationPointInput
    {
        public int Pk { get; set; }
        public string Id { get; set; }
        public string Name { get; set; }
        public decimal? DefaultValue { get; set; }
        public string Description { get; set; }
        public int? FkParent { get; set; }
    }
}
