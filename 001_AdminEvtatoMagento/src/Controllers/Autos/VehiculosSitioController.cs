/*
 * Serves api/VehiculosSitio. Its one routed action copies site, publication type and status from
 * the query string into a parameter entity, calls a new BusinessVehiculosSitio and returns the
 * resulting list. On an exception it returns a one-item list carrying the HResult and message in
 * an ErrorEntidad, so failures arrive as data rather than as an error status.
 */
using Business.Autos;
using Entidad;
using Entidad.Autos;
using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Web.Http;

namespace AdminEvtatoMagento.Controllers.Autos
{
    [RoutePrefix("api/VehiculosSitio")]
    public class VehiculosSitioController : ApiController
    {
        // GET: api/VehiculosSitio
        public IEnumerable<string> Get()
        {
            return new string[] { "value1", "value2" };
        }

        // GET: api/VehiculosSitio/5
        public string Get(int id)
        {
            return "value";
        }

        /// <summary>
        /// The Route attribute places this at api/VehiculosSitio/SP_GET_VehiculosSitioTipPub; the
        /// parameter entity's lowercase sts property is used as it stands.
        /// </summary>
        [HttpGet]
        [Route("SP_GET_VehiculosSitioTipPub")]
        public List<SalidaVehiculosSitioEntidad> SP_GET_VehiculosSitioTipPub(string IdSitio, string TipPub, string sts)
        {
            ParametrosVehiculosSitioEntidad enParametros = new ParametrosVehiculosSitioEntidad();
            enParametros.IdSitio = IdSitio;
            enParametros.TipPub = TipPub;
            enParametros.sts = sts;

            List<SalidaVehiculosSitioEntidad> listSalidaVehiculosSitioEntidad = new List<SalidaVehiculosSitioEntidad>();
            try
            {
                // Replaces the empty list only when the call returns; a null result is passed
                // through as null.
                listSalidaVehiculosSitioEntidad = new BusinessVehiculosSitio().SP_GET_VehiculosSitioTipPub(enParametros);
            }
            catch (Exception exe)
            {
                ErrorEntidad enError = new ErrorEntidad();
                enError.ID = exe.HResult;
                enError.Descripcion = exe.Message;
                listSalidaVehiculosSitioEntidad.Add(new SalidaVehiculosSitioEntidad { Error = enError });
            }
            return listSalidaVehiculosSitioEntidad;
        }

        // PUT: api/VehiculosSitio/5
        public void Put(int id, [FromBody]string value)
        {
        }

        // DELETE: api/VehiculosSitio/5
        public void Delete(int id)
        {
        }
    }
}
