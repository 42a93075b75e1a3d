/*
 * One field on a tab, linked by FkModelTabs, with its unit and imperial unit, short label, UI
 * class, database field name, optional conversion settings and sort order.
 */
namespace DorsaTor.Models
{
    class ModelTabField
    {
        public int Pk { get; set; }
        public string Name { get; set; }
        public string Unit { get; set; }
        public string UnitImperial { get; set; }
        public string Short { get; set; }
        public string ClassUi { get; set; }
        public int FkModelTabs { get; set; }
        public string DatabaseFieldName { get; set; }
        public bool? ConvertValue { get; set; }
        public string ConvertSystem { get; set; }
        public int? Ordering { get; set; }
    }
}
