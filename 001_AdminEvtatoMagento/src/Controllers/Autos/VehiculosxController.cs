/*
 * Provides two GET actions under api/Vehiculosx. Each fills a ParametrosVehiculosxEntidad from
 * query values, calls a new BusinessVehiculosx and returns its list of SalidaVehiculosxEntidad.
 * Both share the same failure contract: an exception becomes a single list item whose Error holds
 * the HResult and message, so clients must check Error before reading the data.
 */
using Entidad;
using Entidad.Autos;
using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Web.Http;
using Business.Autos;

namespace AdminEvtatoMagento.Controllers.Autos
{
    [RoutePrefix("api/Vehiculosx")]
    public class VehiculosxController : ApiController
    {
        /// <summary>
        /// The action name carries an sw_ prefix, but the business method it calls,
        /// GET_TBL_CATEGMOSTRARGRAL, has none.
        /// </summary>
        [HttpGet]
        [Route("sw_GET_TBL_CATEGMOSTRARGRAL")]
        public List<SalidaVehiculosxEntidad> sw_GET_TBL_CATEGMOSTRARGRAL(string ID_CATMOSGRAL, string IdTipoSpec, string CMG_STATUS)
        {
            ParametrosVehiculosxEntidad enParametros = new ParametrosVehiculosxEntidad();
            enParametros.ID_CATMOSGRAL = ID_CATMOSGRAL;
            enParametros.IdTipoSpec = IdTipoSpec;
            enParametros.CMG_STATUS = CMG_STATUS;
            List<SalidaVehiculosxEntidad> listSalidaVehiculosxEntidad = new List<SalidaVehiculosxEntidad>();
            try
            {
                listSalidaVehiculosxEntidad = new BusinessVehiculosx().GET_TBL_CATEGMOSTRARGRAL(enParametros);
            }
            catch (Exception exe)
            {
                ErrorEntidad enError = new ErrorEntidad();
                enError.ID = exe.HResult;
                enError.Descripcion = exe.Message;
                listSalidaVehiculosxEntidad.Add(new SalidaVehiculosxEntidad { Error = enError });
            }
            return listSalidaVehiculosxEntidad;
        }

        /// <summary>
        /// The IdTipSpec argument is stored in IdTipoSpec, and sts goes into STATUS, which is a
        /// different property from the CMG_STATUS used by the action above.
        /// </summary>
        [HttpGet]
        [Route("sw_GET_FICHATECNICA")]
        public List<SalidaVehiculosxEntidad> sw_GET_FICHATECNICA(string IdMarca, string IdModelo, string IdVersion, string IdTipSpec, string sts)
        {
            ParametrosVehiculosxEntidad enParametros = new ParametrosVehiculosxEntidad();
            enParametros.IdMarca = IdMarca;
            enParametros.IdModelo = IdModelo;
            enParametros.IdVersion = IdVersion;
            enParametros.IdTipoSpec = IdTipSpec;
            enParametros.STATUS = sts;
            List<SalidaVehiculosxEntidad> listSalidaVehiculosxEntidad = new List<SalidaVehiculosxEntidad>();
            try
            {
                listSalidaVehiculosxEntidad = new BusinessVehiculosx().SP_GET_FICHATECNICA(enParametros);
            }
            catch (Exception exe)
            {
                // Reached only when the business call throws, so the list here is still the empty
                // one created before the try.
                ErrorEntidad enError = new ErrorEntidad();
                enError.ID = exe.HResult;
                enError.Descripcion = exe.Message;
                listSalidaVehiculosxEntidad.Add(new SalidaVehiculosxEntidad { Error = enError });
            }
            return listSalidaVehiculosxEntidad;
        }
    }
}
