// Types that stand under one name in more than one namespace these files import: the service
// contract's languages, countries and products are the data contracts, its price the product
// data's price, and a series' accessory groups the business product's.
global using Language = CYSADEX.Services.DataContracts.Language;
global using Country = CYSADEX.Services.DataContracts.Country;
global using Product = CYSADEX.Services.DataContracts.Product;
global using Price = CYSADEX.Core.ProductData.Price;
global using AccessoryGroupDefinition = CYSADEX.Business.Product.Accessories.AccessoryGroupDefinition;
global using AccessoryDefinition = CYSADEX.Business.Product.Accessories.AccessoryDefinition;
global using AccessState = CYSADEX.Core.Model.Enumeration.AccessState;
