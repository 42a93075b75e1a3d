// Stand-in for the vendor's web-shop API (MyFentario.API.WebShopApi), which no registry serves.
// Its sign-in accepts only the user that MyFentario.xml beside this assembly names and refuses
// everyone else; a cart it is sent (the project file the program writes) is kept as a file in the
// carts folder that MyFentario.xml names. It prices nothing.
using System;
using System.IO;
using System.Linq;
using System.Security.Authentication;
using System.Xml.Linq;
using CYSADEX.MyFentario.API.Model;

namespace CYSADEX.MyFentario.API
{
    public class WebShopApi
    {
        public enum Environments { Production, Test, Integration }

        private readonly string _dataFile = Path.Combine(Path.GetDirectoryName(typeof(WebShopApi).Assembly.Location), "MyFentario.xml");

        public Environments CurrentEnvironment { get; set; }

        public Guid InquirerId { get; private set; }

        public void SetInquirerId(Guid id) => InquirerId = id;

        public SignInResult SignIn(Credentials credentials)
        {
            var user = XElement.Load(_dataFile).Element("User");
            if (credentials?.Email == null || credentials.Email != (string)user.Attribute("Email") || credentials.Password != (string)user.Attribute("Password"))
                throw new AuthenticationException("The e-mail or password is not known to the web shop.");
            return new SignInResult { Id = Guid.NewGuid() };
        }

        /// <summary>
        /// Takes the project file's folders and products into a new cart: a product with a quantity,
        /// an order code and its order-code state is loaded, any other is listed with its reason.
        /// </summary>
        public CartResponse CreateCart(string name, string currency, string projectFile)
        {
            var response = new CartResponse();
            if (InquirerId == Guid.Empty)
            {
                response.ErrorMessage = "Not signed in.";
                return response;
            }
            var cart = new XElement("Cart", new XAttribute("Name", name ?? string.Empty), new XAttribute("Currency", currency),
                new XAttribute("Inquirer", InquirerId), new XAttribute("Environment", CurrentEnvironment));
            foreach (var product in XDocument.Load(projectFile).Descendants("ProjectProductNode"))
            {
                var path = string.Join("/", product.Ancestors("ProjectFolderNode").Reverse().Select(f => (string)f.Attribute("Name")));
                var reason = string.IsNullOrEmpty((string)product.Attribute("Name")) ? "The product has no order code."
                    : string.IsNullOrEmpty((string)product.Attribute("OrdercodeState")) ? "The order code has no state the shop can read."
                    : ((int?)product.Attribute("Quantity") ?? 0) <= 0 ? "The quantity is not a positive number." : null;
                if (reason == null)
                    cart.Add(new XElement("Item", new XAttribute("Path", path), product.Attributes()));
                else
                    response.ErrorItems.Add(new CartErrorItem { Path = path, Name = (string)product.Attribute("Title"), Error = new ResultMessage { Message = reason } });
            }
            var id = Guid.NewGuid();
            var folder = Path.Combine(Path.GetDirectoryName(_dataFile), (string)XElement.Load(_dataFile).Attribute("Carts"));
            Directory.CreateDirectory(folder);
            cart.Save(Path.Combine(folder, id + ".xml"));
            response.Structure = new ResultMessage { Message = $"Cart '{name}' ({id}) created with {cart.Elements("Item").Count()} item(s)." };
            return response;
        }
    }
}
