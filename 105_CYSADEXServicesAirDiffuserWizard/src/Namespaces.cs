// Namespaces the files import but of which they use no type.
namespace Tools.Interchange.AirDiffusor { }
