namespace CYSADEX.Business.Product.Objects
{
#pragma warning disable
    public interface IStrategy : IBusinessObjectBase
    {
        System.Guid Id { get; }

        string Name { get; }
    }
#pragma warning restore
}
