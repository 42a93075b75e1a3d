/*
 * Carries the data of a technical property change to event handlers. The constructor copies the
 * property's Id, Name and PreviousValue once, so later changes to that property do not alter the
 * event.
 */
using JetBrains.Annotations;
using System;

namespace CYSADEX.Business.Product.Objects
{
    [PublicAPI]
    public class ProductInputChangedEventArgs : EventArgs
    {
        private ProductInputChangedEventArgs() { }

        public ProductInputChangedEventArgs(ITechnicalProperty property)
        {
            this.TechnicalPropertyId = property.Id;
            this.PropertyName = property.Name;
            this.PreviousValue = property.PreviousValue;
        }

        public Guid TechnicalPropertyId { get; }

        public string PropertyName { get; }

        public double PreviousValue { get; }
    }
}
