namespace MvcApplication1.Controllers
{
    using System.Security.Principal;
    using System.Web;
    using System.Web.Mvc;
    using System.Web.Security;

    /// <summary>
    /// ASP.NET FormsAuthentication wrapper
    /// </summary>
    public interface IFormsAuthentication
    {
        void SignIn(string userName, bool createPersistentCookie);
        void SignOut();
    }

    /// <summary>
    /// Model interface used so we can mock and also make it easy to set alternate implementations in the controller.
    /// </summary>
    public interface IMembershipService
    {
        /// <summary>
        /// Lets callers check a new password's length before calling CreateUser or ChangePassword.
        /// </summary>
        int MinPasswordLength { get; }

        bool ValidateUser(string userName, string password);
        /// <summary>
        /// Failure reasons come back as a status value instead of an exception.
        /// </summary>
        MembershipCreateStatus CreateUser(string userName, string password, string email);
        bool ChangePassword(string userName, string oldPassword, string newPassword);
    }
}
