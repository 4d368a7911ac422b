/*
 * Reads and inserts TBL_PROMOCIONES_DEL_MES records through BusinessTBL_PROMOCIONES_DEL_MES. The
 * GET action builds a parameters entity from five query-string values and rewrites the IdCatDet
 * value "T" to "1" before querying. It returns the matching rows, with any failure folded into a
 * single list entry. The POST action deserializes the JSON body into the same parameters type,
 * inserts it and returns the new id. On failure it answers with HTTP 500 and the ErrorEntidad as
 * the body. The other actions are template placeholders.
 */
using Business;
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
{   [RoutePrefix("api/TBL_PROMOCIONES_DEL_MES")]
    public class TBL_PROMOCIONES_DEL_MESController : ApiController
    {
        // GET: api/TBL_PROMOCIONES_DEL_MES
        public IEnumerable<string> Get()
        {
            return new string[] { "value1", "value2" };
        }

        // GET: api/TBL_PROMOCIONES_DEL_MES/5
        public string Get(int id)
        {
            return "value";
        }

        // GET: api/TBL_PROMOCIONES_DEL_MES/SP_GET_TBL_PROMOCIONES_DEL_MES
        [HttpGet]
        [Route("SP_GET_TBL_PROMOCIONES_DEL_MES")]
        public List<SalidaTBL_PROMOCIONES_DEL_MESEntidad> SP_GET_TBL_PROMOCIONES_DEL_MES(string IdPromo, string IdCatDet, string NombreImg, string Tooltip, string Sts)
        {

            ParametrosTBL_PROMOCIONES_DEL_MESEntidad pParametrosTBL_PROMOCIONES_DEL_MES = new ParametrosTBL_PROMOCIONES_DEL_MESEntidad();
            pParametrosTBL_PROMOCIONES_DEL_MES.IdPromo = IdPromo;
            // Only the exact literal "T" is translated, and every other value, including null,
            // passes through unchanged. For example, IdCatDet=T sends "1" and IdCatDet=3 sends
            // "3".
            if (IdCatDet == "T")
            {
                pParametrosTBL_PROMOCIONES_DEL_MES.IdCatDet = "1";
            }
            else
            {
                pParametrosTBL_PROMOCIONES_DEL_MES.IdCatDet = IdCatDet;
            }
            
            pParametrosTBL_PROMOCIONES_DEL_MES.NombreImg = NombreImg;
            pParametrosTBL_PROMOCIONES_DEL_MES.Tooltip = Tooltip;
            pParametrosTBL_PROMOCIONES_DEL_MES.Sts = Sts;

            List<SalidaTBL_PROMOCIONES_DEL_MESEntidad> ListaTBL_PROMOCIONES_DEL_MES = new List<SalidaTBL_PROMOCIONES_DEL_MESEntidad>();
            try
            {
                ListaTBL_PROMOCIONES_DEL_MES = new BusinessTBL_PROMOCIONES_DEL_MES().SP_GET_TBL_PROMOCIONES_DEL_MES(pParametrosTBL_PROMOCIONES_DEL_MES);

            }
            catch (Exception ex)
            {
                ErrorEntidad pError = new ErrorEntidad();
                pError.ID = ex.HResult;
                pError.Descripcion = ex.Message;
                // The assignment in the try did not complete, so this error entry is the only item
                // returned.
                ListaTBL_PROMOCIONES_DEL_MES.Add(new SalidaTBL_PROMOCIONES_DEL_MESEntidad { Error = pError });
            }

            return ListaTBL_PROMOCIONES_DEL_MES;
        }

        //POST: api/TBL_PROMOCIONES_DEL_MES/INSERT_TBL_PROMOCIONES_DEL_MES
        [HttpPost]
        [Route("INSERT_TBL_PROMOCIONES_DEL_MES")]
        public string INSERT_TBL_PROMOCIONES_DEL_MES([FromBody] JObject datosInsertado)
        {
            // Parsing is outside the try, so a body that fails to deserialize skips the 500
            // ErrorEntidad response. The "T" to "1" rewrite from the GET action is not applied on
            // this path.
            ParametrosTBL_PROMOCIONES_DEL_MESEntidad pParametrosTBL_PROMOCIONES_DEL_MES = JsonConvert.DeserializeObject<ParametrosTBL_PROMOCIONES_DEL_MESEntidad>(datosInsertado.ToString());
            string vIdPromo = string.Empty;
            

            try
            {
                vIdPromo = new BusinessTBL_PROMOCIONES_DEL_MES().SP_SET_INSERT_TBL_PROMOCIONES_DEL_MES(pParametrosTBL_PROMOCIONES_DEL_MES);
            }
            catch (Exception ex)
            {
                ErrorEntidad pError = new ErrorEntidad();
                pError.ID = ex.HResult;
                pError.Descripcion = ex.Message;

                // The response is sent as built: status 500 with the ErrorEntidad serialized as
                // JSON, because WebApiConfig removes the XML formatter.
                throw new HttpResponseException(Request.CreateResponse(HttpStatusCode.InternalServerError, pError));
            }

            // The id is the string the business insert produced, returned without conversion.
            return vIdPromo;
        }

        // PUT: api/TBL_PROMOCIONES_DEL_MES/5
        public void Put(int id, [FromBody]string value)
        {
        }

        // DELETE: api/TBL_PROMOCIONES_DEL_MES/5
        public void Delete(int id)
        {
        }

        
    }
}
