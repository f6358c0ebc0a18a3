// Sign-in stand-in. The site has no sign-in screen and no sign-in service; this HTTP module,
// registered in Web.config, signs every request in as the user that the SignInUser setting names,
// and leaves requests anonymous while that setting is empty.
using System.Configuration;
using System.Security.Principal;
using System.Web;

namespace Stubs
{
    public class SignInModule : IHttpModule
    {
        public void Init(HttpApplication application)
        {
            application.AuthenticateRequest += (sender, e) =>
            {
                string userName = ConfigurationManager.AppSettings["SignInUser"];
                if (!string.IsNullOrEmpty(userName))
                {
                    application.Context.User = new GenericPrincipal(new GenericIdentity(userName, "SignInModule"), new string[0]);
                }
            };
        }

        public void Dispose()
        {
        }
    }
}
