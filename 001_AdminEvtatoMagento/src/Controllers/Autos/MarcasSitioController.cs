/*
 * Exposes a Web API endpoint that looks up brands for a site. The query-string value Sitio is
 * wrapped in a ParametrosMarcasSitioEntidad, passed to BusinessMarcasSitio, and the resulting list
 * is returned as-is. Failures are not thrown: they come back inside the list as an entry carrying
 * an ErrorEntidad. The parameterless Get, Get(id), Put and Delete actions keep fixed template
 * responses or do nothing.
 */
using Business.Autos;
using Entidad;
using Entidad.Autos;
using Entidad.General;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Web.Http;

namespace AdminEvtatoMagento.Controllers.Autos
{
    [RoutePrefix("api/MarcasSitio")]
    public class MarcasSitioController : ApiController
    {
        // GET: api/MarcasSitio
        public IEnumerable<string> Get()
        {
            return new string[] { "value1", "value2" };
        }

        // GET: api/MarcasSitio/5
        public string Get(int id)
        {
            return "value";
        }

        // GET: api/MarcasSitio/SP_GET_MarcasSitio
        [HttpGet]
        [Route("SP_GET_MarcasSitio")]
        public List<SalidaMarcasSitioEntidad> SP_GET_MarcaSitio(string Sitio)
        {
            ParametrosMarcasSitioEntidad pParametrosMarcasSitio = new ParametrosMarcasSitioEntidad();
            pParametrosMarcasSitio.Sitio = Sitio;

            // Created before the try so the catch block has a list to add the error entry to.
            List<SalidaMarcasSitioEntidad> Lista_MarcasSitio = new List<SalidaMarcasSitioEntidad>();
            try
            {
                Lista_MarcasSitio = new BusinessMarcasSitio().SP_GET_MarcasSitio(pParametrosMarcasSitio);

            }
            catch (Exception ex)
            {
                ErrorEntidad pError = new ErrorEntidad();
                pError.ID = ex.HResult;
                pError.Descripcion = ex.Message;
                // The business call never completed, so this list is still the empty one from
                // above and holds exactly this one item. Callers must check Error, since the HTTP
                // status is still 200.
                Lista_MarcasSitio.Add(new SalidaMarcasSitioEntidad { Error = pError });
            }

            return Lista_MarcasSitio;
        }

        // PUT: api/MarcasSitio/5
        public void Put(int id, [FromBody]string value)
        {
        }

        // DELETE: api/MarcasSitio/5
        public void Delete(int id)
        {
        }
    }
}
