/*
 * Lists every membership user in a view, with access limited by the Authorize attribute to one
 * named user account.
 */
using System;

namespace ToDo.Controllers
{
    using System.Web.Mvc;
    using MvcApplication1.Controllers;

    [Authorize(Users = "zendelor")]
    public class AdminController : Controller
    {
        public ActionResult Index()
        {
            System.Web.Security.MembershipUserCollection users = System.Web.Security.Membership.GetAllUsers();
            return View(users);
        }
    }
}
