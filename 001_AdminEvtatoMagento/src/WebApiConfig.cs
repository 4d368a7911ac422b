/*
 * Configures Web API to answer in JSON only, with the XML formatter removed, to route by Route
 * attributes, and to fall back to the conventional api/{controller}/{id} template.
 */
using System.Collections.Generic;
using System.Web.Http;

namespace AdminEvtatoMagento
{
    public static class WebApiConfig
    {
        public static void Register(HttpConfiguration config)
        {
            // Desabilitar XML
            config.Formatters.Remove(config.Formatters.XmlFormatter);

            // Habilitar Atributos del ROUTE
            config.MapHttpAttributeRoutes();

            // Because {id} is optional, api/{controller} alone also matches this template.
            config.Routes.MapHttpRoute(
                name: "DefaultApi",
                routeTemplate: "api/{controller}/{id}",
                defaults: new { id = RouteParameter.Optional }
            );
        }
    }
}
