/*
 * Accepts a prospect as JSON, inserts it through BusinessProspecto, and replies with a fresh
 * ProspectoEntidad that carries only the new id or an error.
 */
using Business.General;
using Entidad;
using Entidad.General;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System;
using System.Net.Http;
using System.Web.Http;

namespace AdminEvtatoMagento.Controllers.General
{
    [RoutePrefix("api/Prospecto")]
    public class ProspectoController : ApiController
    {
        [HttpPost]
        [Route("F_SET_INSERT_Prospecto")]
        public ProspectoEntidad F_SET_INSERT_Prospecto([FromBody] JObject pBusqueda)
        {
            // Deserialization runs before the try block. An exception raised here is therefore not
            // turned into an Error response.
            ProspectoEntidad pProspecto = JsonConvert.DeserializeObject<ProspectoEntidad>(pBusqueda.ToString());
            ProspectoEntidad Prospecto = new ProspectoEntidad();
            string pReturn = string.Empty;
            try
            {
                // Registramos en SQL
                pReturn = new BusinessProspecto().F_SET_INSERT_Prospecto(pProspecto);
                // The insert returns the id as a string. Convert.ToInt32 turns null into 0 and
                // throws on non-numeric text. A throw lands in the catch with an otherwise empty
                // prospect.
                Prospecto = new ProspectoEntidad
                {
                    IdProspecto = Convert.ToInt32(pReturn)
                };
            }
            catch (Exception ex)
            {
                ErrorEntidad pError = new ErrorEntidad();
                pError.ID = ex.HResult;
                pError.Descripcion = ex.Message;
                Prospecto.Error = pError;
            }

            return Prospecto;
        }
    }
}
