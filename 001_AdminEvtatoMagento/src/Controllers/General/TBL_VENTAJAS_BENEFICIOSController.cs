/*
 * Reads and inserts TBL_VENTAJAS_BENEFICIOS records through BusinessTBL_VENTAJAS_BENEFICIOS. The
 * GET action copies four query-string filters into a ParametrosTBL_VENTAJAS_BENEFICIOSEntidad and
 * returns the matching rows, placing any failure in a single list entry. The POST action reads the
 * JSON body into the output entity type, SalidaParametrosTBL_VENTAJAS_BENEFICIOSEntidad, inserts
 * it and returns the new id. Its failures become an HTTP 500 response carrying the ErrorEntidad.
 * The other actions are template placeholders.
 */
using Business;
using Entidad;
using Entidad.General;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Web.Http;

namespace AdminEvtatoMagento.Controllers.General
{   [RoutePrefix("api/TBL_VENTAJAS_BENEFICIOS")]
    public class TBL_VENTAJAS_BENEFICIOSController : ApiController
    {
        // GET: api/TBL_VENTAJAS_BENEFICIOS
        public IEnumerable<string> Get()
        {
            return new string[] { "value1", "value2" };
        }

        // GET: api/TBL_VENTAJAS_BENEFICIOS/5
        public string Get(int id)
        {
            return "value";
        }

        // GET: api/TBL_VENTAJAS_BENEFICIOS/SP_GET_TBL_VENTAJAS_BENEFICIOS
        [HttpGet]
        [Route("SP_GET_TBL_VENTAJAS_BENEFICIOS")]
        public List<SalidaParametrosTBL_VENTAJAS_BENEFICIOSEntidad> SP_GET_TBL_VENTAJAS_BENEFICIOS(string ID_VENBEN, string ID_TIPPRO, string ID_FICHA_HISTORICA, string STATUS)
        {

            // The four filters are copied unchanged onto the parameters entity.
            ParametrosTBL_VENTAJAS_BENEFICIOSEntidad pParametrosTBL_VENTAJAS_BENEFICIOS = new ParametrosTBL_VENTAJAS_BENEFICIOSEntidad();
            pParametrosTBL_VENTAJAS_BENEFICIOS.ID_VENBEN = ID_VENBEN;
            pParametrosTBL_VENTAJAS_BENEFICIOS.ID_TIPPRO = ID_TIPPRO;
            pParametrosTBL_VENTAJAS_BENEFICIOS.ID_FICHA_HISTORICA = ID_FICHA_HISTORICA;
            pParametrosTBL_VENTAJAS_BENEFICIOS.STATUS = STATUS;

            List<SalidaParametrosTBL_VENTAJAS_BENEFICIOSEntidad> ListaTBL_VENTAJAS_BENEFICIOS = new List<SalidaParametrosTBL_VENTAJAS_BENEFICIOSEntidad>();
            try
            {
                // The business method that performs the query is named
                // ListaTBL_VENTAJAS_BENEFICIOS, not SP_GET_ like the route.
                ListaTBL_VENTAJAS_BENEFICIOS = new BusinessTBL_VENTAJAS_BENEFICIOS().ListaTBL_VENTAJAS_BENEFICIOS(pParametrosTBL_VENTAJAS_BENEFICIOS);

            }
            catch (Exception ex)
            {
                ErrorEntidad pError = new ErrorEntidad();
                pError.ID = ex.HResult;
                pError.Descripcion = ex.Message;
                // A failed query returns a one-item list with only Error set, still with status
                // 200.
                ListaTBL_VENTAJAS_BENEFICIOS.Add(new SalidaParametrosTBL_VENTAJAS_BENEFICIOSEntidad { Error = pError });
            }

            return ListaTBL_VENTAJAS_BENEFICIOS;
        }

        //POST: api/TBL_VENTAJAS_BENEFICIOS/INSERT_TBL_VENTAJAS_BENEFICIOS
        [HttpPost]
        [Route("INSERT_TBL_VENTAJAS_BENEFICIOS")]
        public string INSERT_TBL_VENTAJAS_BENEFICIOS([FromBody] JObject datosInsertado)
        {
            // The body is deserialized into the output entity type, which is what the business
            // insert receives. This happens outside the try, so deserialization errors bypass the
            // 500 ErrorEntidad handling.
            SalidaParametrosTBL_VENTAJAS_BENEFICIOSEntidad pParametrosTBL_VENTAJAS_BENEFICIOS = JsonConvert.DeserializeObject<SalidaParametrosTBL_VENTAJAS_BENEFICIOSEntidad>(datosInsertado.ToString());
            string vID_VENBEN = string.Empty;
            

            try
            {
                vID_VENBEN = new BusinessTBL_VENTAJAS_BENEFICIOS().SP_SET_INSERT_TBL_VENTAJAS_BENEFICIOS(pParametrosTBL_VENTAJAS_BENEFICIOS);
            }
            catch (Exception ex)
            {
                ErrorEntidad pError = new ErrorEntidad();
                pError.ID = ex.HResult;
                pError.Descripcion = ex.Message;

                // Clients see status 500 with the ErrorEntidad as a JSON body instead of a
                // returned id.
                throw new HttpResponseException(Request.CreateResponse(HttpStatusCode.InternalServerError, pError));
            }

            // The id is returned as the string the insert produced.
            return vID_VENBEN;
        }

        // PUT: api/TBL_VENTAJAS_BENEFICIOS/5
        public void Put(int id, [FromBody]string value)
        {
        }

        // DELETE: api/TBL_VENTAJAS_BENEFICIOS/5
        public void Delete(int id)
        {
        }

        
    }
}
