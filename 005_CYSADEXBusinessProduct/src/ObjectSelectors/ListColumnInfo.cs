using System;
using CYSADEX.Common.Enums;

namespace CYSADEX.Business.Product.ObjectSelectors
{
    /// <summary>
    /// Describes one list column by its property id and display name. When no source target is
    /// given, it is Value.
    /// </summary>
    public class ListColumnInfo
    {
        public Guid _propertyId;
        public string _name;
        public TechnicalPropertyTarget _source;
        public ListColumnInfo(Guid propertyId, string name, TechnicalPropertyTarget source = TechnicalPropertyTarget.Value)
        {
            _propertyId = propertyId;
            _name = name;
            _source = source;
        }

        public Guid PropertyId { get { return _propertyId; } }
        public string Name { get { return _name; } }
        public TechnicalPropertyTarget Source { get { return _source; } }
    }

}
