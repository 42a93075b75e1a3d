/*
 * Adds a Guid identifier, a name and a description to the notification and validation contract of
 * IBusinessBase.
 */
namespace CYSADEX.Business.Product.Objects
{
    using System;

    public interface IBusinessObjectBase : IBusinessBase
    {
        Guid Id { get; }

        string Name { get; }

        string Description { get; }
    }
}
