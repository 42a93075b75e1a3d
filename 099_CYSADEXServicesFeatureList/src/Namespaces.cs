// Namespaces that the parsers import but take no type from.
namespace CYSADEX.Services.FeatureList.Contract { }
namespace CYSADEX.Services.FeatureList.Mapping { }
namespace CYSADEX.Services.FeatureList.Serie { }
