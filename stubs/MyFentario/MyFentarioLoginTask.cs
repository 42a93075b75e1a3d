// Stand-in for the web-shop API's start-up sign-in (MyFentario.API.Desktop), a task of the
// program's bootstrapper: it signs in with the credentials stored in the price settings, if any.
using System.Security.Authentication;
using CYSADEX.Core;
using CYSADEX.Core.Services;
using CYSADEX.Core.Settings;
using CYSADEX.Core.Settings.Data;
using CYSADEX.MyFentario.API.Model;

namespace CYSADEX.MyFentario.API.Desktop
{
    public class MyFentarioLoginTask : IBootstrapperTask
    {
        private readonly ISettingsService _settings;
        private readonly ICryptoService _crypto;
        private readonly WebShopApi _webShop;
        private readonly INotificationService _notifications;

        public MyFentarioLoginTask(ISettingsService settings, ICryptoService crypto, WebShopApi webShop, INotificationService notifications)
        {
            _settings = settings;
            _crypto = crypto;
            _webShop = webShop;
            _notifications = notifications;
        }

        public string Info => "Signing in to myFENTARIO ...";

        public void Execute()
        {
            var prices = _settings.GetSettings<SettingsPricesData>(null);
            if (prices?.FentarioNetUser == null || prices.FentarioNetPassword == null) return;
            try
            {
                _webShop.SetInquirerId(_webShop.SignIn(new Credentials { Email = _crypto.Decrypt(prices.FentarioNetUser), Password = _crypto.Decrypt(prices.FentarioNetPassword) }).Id);
            }
            catch (AuthenticationException)
            {
                // Left signed out: the web-shop export asks for the sign-in again.
            }
        }
    }
}
