namespace ToDo
{
    using System;
    using System.Web;
    using System.Web.Mvc;

    public class _Default : System.Web.UI.Page
    {
        /// <summary>
        /// Hands a request for the site root to the MVC pipeline, since this page is a Web Forms
        /// entry point.
        /// </summary>
        public void Page_Load(object sender, EventArgs e)
        {
            // Be sure to hang on to this url
            string urlBeforeRewrite = Request.Path;

            // Do what we need to tell the MVC system to do
            HttpContext.Current.RewritePath(Request.ApplicationPath, false);
            // The MVC handler routes on the rewritten path, so the rewrite must come before
            // ProcessRequest.
            IHttpHandler httpHandler = new MvcHttpHandler();
            httpHandler.ProcessRequest(HttpContext.Current);

            // Restore the url for display purposes...just to make it look good (not needed)
            HttpContext.Current.RewritePath(urlBeforeRewrite, false);
        }
    }
}
