/*
 * Builds a brand catalog with nested models. It lists the brands for site "2" from
 * BusinessMarcasSitio and, for each brand, queries BusinessVehiculosPaisano for that brand's
 * models, adding them under the brand. Unlike the other controllers it has no try/catch, so a
 * failure in either business call propagates out of the action.
 */
using Business.Autos;
using Entidad;
using Entidad.Autos;
using Entidad.Landing_Page;
using System.Collections.Generic;
using System.Net.Http;
using System.Web.Http;

namespace AdminEvtatoMagento.Controllers.Landing_Page
{
    [RoutePrefix("api/LandingPage")]
    public class LandingPageController : ApiController
    {
        [HttpGet]
        [Route("GetMarcas")]
        public IList<Marcas> GetMarcas()
        {
            // Passed as UrlImg to every vehicle query, although only the fields copied below reach
            // the response.
            string PathImages = "https://photos.example/PHOTOS/";

            IList<Entidad.Landing_Page.Marcas> ListMarcas = new List<Entidad.Landing_Page.Marcas>();
            Entidad.Landing_Page.Marcas itmMarcas = null;

            //Busco las Marcas que operan en el sitio
            foreach (var itm in new BusinessMarcasSitio().SP_GET_MarcasSitio(new ParametrosMarcasSitioEntidad { Sitio = "2" }))
            {
                // Only DesMarcLocal is copied from the site row. The brand's IdMarca is used only
                // to fetch its models.
                itmMarcas = new Entidad.Landing_Page.Marcas()
                {
                    DesMarcLocal = itm.DesMarcLocal
                };

                //Busco los Modelos de la Marca seleccionada
                foreach (var itm2 in new BusinessVehiculosPaisano().F_GET_VEHICULOS_SITMAR(new ParametrosVehiculosPaisanoEntidad { IdMarca = itm.IdMarca.ToString(), IdSitio = "2", UrlImg = PathImages }))
                {
                    // Four fields are copied from each vehicle row, with DescMarca becoming the
                    // model's Marca.
                    itmMarcas.Modelos.Add(new Entidad.Landing_Page.Modelo
                    {
                        IdMarca = itm2.IdMarca,
                        DescModelo = itm2.DescModelo,
                        IdModelo = itm2.IdModelo,
                        Marca = itm2.DescMarca
                    });
                }

                // A brand is added even when the vehicle query returned no models for it.
                ListMarcas.Add(itmMarcas);
            }

            return ListMarcas;
        }
    }
}
