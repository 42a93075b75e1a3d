using System.Linq;
using CommonServiceLocator;
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.Model.Projects;
using CYSADEX.Core.Services;

namespace CYSADEX.ProductReplicator
{
    /// <summary>
    /// The steps by which the project tree turns the replicator's results into positions: a position
    /// like the source item for each product data found, its set of sub-items, and its place in the
    /// project.
    /// </summary>
    public static class SimilarItemExtensions
    {
        /// <summary>
        /// A new position with the source item's title, remarks and quantity that holds this product
        /// data and its order code; the project service keeps the data under the position's id.
        /// </summary>
        public static AbstractItem CreateSimilarTo(this IProductData data, ProductItem source)
        {
            var projectService = ServiceLocator.Current.GetInstance<IProjectService>();
            var item = new ProductItem
            {
                Id = System.Guid.NewGuid(),
                Title = source.Title,
                Remarks = source.Remarks,
                Quantity = source.Quantity,
                OrderCode = data.OrderCodePresentation
            };
            data.Id = item.Id;
            data.Title = item.Title;
            data.Quantity = item.Quantity;
            projectService.InsertItemToDictionary(item.Id, item);
            data.CreateOrUpdateProductSubItems(null);
            projectService.AddOrUpdateProductdata(item.Id, data);
            return item;
        }

        /// <summary>
        /// The sub-items that the product data chosen for the volume flow gave the position (its set)
        /// count the position's quantity.
        /// </summary>
        public static void AdjustQuantityInSet(this ProductItem item, double volumeFlow)
        {
            foreach (var subItem in item.Items.OfType<ProductSubItem>())
            {
                subItem.ProductQuantity = item.Quantity;
            }
        }

        /// <summary>
        /// Adds the item as the last position of the project.
        /// </summary>
        public static void Append(this ProjectItem project, AbstractItem item)
        {
            project.Items.AddExisting(item);
        }
    }
}
