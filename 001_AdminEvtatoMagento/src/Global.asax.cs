/*
 * Runs once at application start, registering the global MVC filters first and then applying the
 * Web API setup in WebApiConfig.Register.
 */
using System.Web;
using System.Web.Http;
using System.Web.Mvc;

namespace AdminEvtatoMagento
{
    public class WebApiApplication : System.Web.HttpApplication
    {
        protected void Application_Start()
        {
            FilterConfig.RegisterGlobalFilters(GlobalFilters.Filters);
            GlobalConfiguration.Configure(WebApiConfig.Register);
        }
    }
}
