/*
 * Serves reads and inserts of TBL_IMAGES_HOME records through BusinessTBL_IMAGES_HOME. The GET
 * action copies three query-string filters into a parameters entity and returns the matching rows.
 * The POST action deserializes the JSON body into that same parameters type and returns the id
 * produced by the insert. The two report errors differently: the query returns an ErrorEntidad
 * inside a list entry with status 200, while the insert throws an HttpResponseException with
 * status 500 and the ErrorEntidad as its body. The remaining actions are template placeholders.
 */
using Business.General;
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
{   [RoutePrefix("api/TBL_IMAGES_HOME")]
    public class TBL_IMAGES_HOMEController : ApiController
    {
        // GET: api/TBL_IMAGES_HOME
        public IEnumerable<string> Get()
        {
            return new string[] { "value1", "value2" };
        }

        // GET: api/TBL_IMAGES_HOME/5
        public string Get(int id)
        {
            return "value";
        }

        // GET: api/TBL_IMAGES_HOME/SP_GET_TBL_IMAGES_HOME
        [HttpGet]
        [Route("SP_GET_TBL_IMAGES_HOME")]
        public List<SalidaParametrosTBL_IMAGES_HOMEEntidad> SP_GET_TBL_IMAGES_HOME(string ID_IMAGE_HOME, string IH_NOMBRE_IMG, string STATUS)
        {

            // The three filters are passed on exactly as received. How null or empty values narrow
            // the query is up to the business layer.
            ParametrosTBL_IMAGES_HOMEEntidad pParametrosTBL_IMAGES_HOME = new ParametrosTBL_IMAGES_HOMEEntidad();
            pParametrosTBL_IMAGES_HOME.ID_IMAGE_HOME = ID_IMAGE_HOME;
            pParametrosTBL_IMAGES_HOME.IH_NOMBRE_IMG = IH_NOMBRE_IMG;
            pParametrosTBL_IMAGES_HOME.STATUS = STATUS;

            List<SalidaParametrosTBL_IMAGES_HOMEEntidad> ListaTBL_IMAGES_HOME = new List<SalidaParametrosTBL_IMAGES_HOMEEntidad>();
            try
            {
                ListaTBL_IMAGES_HOME = new BusinessTBL_IMAGES_HOME().SP_GET_TBL_IMAGES_HOME(pParametrosTBL_IMAGES_HOME);

            }
            catch (Exception ex)
            {
                ErrorEntidad pError = new ErrorEntidad();
                pError.ID = ex.HResult;
                pError.Descripcion = ex.Message;
                // The assignment in the try never completed, so the response is a one-item list
                // whose only content is Error.
                ListaTBL_IMAGES_HOME.Add(new SalidaParametrosTBL_IMAGES_HOMEEntidad { Error = pError });
            }

            return ListaTBL_IMAGES_HOME;
        }

        //POST: api/TBL_IMAGES_HOME/INSERT_TBL_IMAGES_HOME
        [HttpPost]
        [Route("INSERT_TBL_IMAGES_HOME")]
        public string INSERT_TBL_IMAGES_HOME([FromBody] JObject datosInsertado)
        {
            // Parsing happens outside the try, so a body that cannot be deserialized does not
            // produce the 500 ErrorEntidad response below.
            ParametrosTBL_IMAGES_HOMEEntidad pParametrosTBL_IMAGES_HOME = JsonConvert.DeserializeObject<ParametrosTBL_IMAGES_HOMEEntidad>(datosInsertado.ToString());
            string vID_IMAGE_HOME = string.Empty;
            

            try
            {
                vID_IMAGE_HOME = new BusinessTBL_IMAGES_HOME().SP_SET_INSERT_TBL_IMAGES_HOME(pParametrosTBL_IMAGES_HOME);
            }
            catch (Exception ex)
            {
                ErrorEntidad pError = new ErrorEntidad();
                pError.ID = ex.HResult;
                pError.Descripcion = ex.Message;

                // Throwing rather than returning lets the client see a 500 status with the
                // ErrorEntidad as the body, unlike the list-based GET.
                throw new HttpResponseException(Request.CreateResponse(HttpStatusCode.InternalServerError, pError));
            }

            // The id is returned exactly as the business insert produced it, with no conversion.
            return vID_IMAGE_HOME;
        }

        // PUT: api/TBL_IMAGES_HOME/5
        public void Put(int id, [FromBody]string value)
        {
        }

        // DELETE: api/TBL_IMAGES_HOME/5
        public void Delete(int id)
        {
        }

        
    }
}
