/*
 * Exposes GET endpoints under api/VehiculosPaisano. Each one copies query-string values into a
 * parameter entity, or passes them straight through, then hands them to a new
 * BusinessVehiculosPaisano and returns that result unchanged. Any exception from the business call
 * is caught and turned into data, so callers get a normal response and must look for the error
 * fields to tell a failure from real results. No state is shared between requests, because each
 * action builds its own business object.
 */
using Entidad.Autos;
using Entidad;
using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Web.Http;
using Business.Autos;

namespace AdminEvtatoMagento.Controllers.Autos
{
    /// <summary>
    /// Each action's Route value is appended to this prefix, e.g.
    /// api/VehiculosPaisano/F_GET_VEHICULOS_SITMAR.
    /// </summary>
    [RoutePrefix("api/VehiculosPaisano")]
    public class VehiculosPaisanoController : ApiController
    {
        /// <summary>
        /// Only brand, site and image URL are set here; every other field of the parameter entity
        /// keeps its default for the business layer to receive.
        /// </summary>
        [HttpGet]
        [Route("F_GET_VEHICULOS_SITMAR")]
        public List<SalidaVehiculosPaisanoEntidad> F_GET_VEHICULOS_SITMAR(string IdMarca, string IdSitio, string UrlImg)
        {
            ParametrosVehiculosPaisanoEntidad enParametros = new ParametrosVehiculosPaisanoEntidad();
            enParametros.IdMarca = IdMarca;
            enParametros.IdSitio = IdSitio;
            enParametros.UrlImg = UrlImg;
            // Created before the try so the catch block has a list to append the error item to; on
            // success it is replaced by the business result.
            List<SalidaVehiculosPaisanoEntidad> listSalidaVehiculosPaisanoEntidad = new List<SalidaVehiculosPaisanoEntidad>();
            try
            {
                // If the business call returns null, the action returns null rather than an empty
                // list.
                listSalidaVehiculosPaisanoEntidad = new BusinessVehiculosPaisano().F_GET_VEHICULOS_SITMAR(enParametros);
            }
            catch (Exception exe)
            {
                // The catch runs only when the call above threw, so the assignment never happened
                // and the list is still the empty one; the response therefore holds exactly one
                // item with only Error filled in.
                ErrorEntidad enError = new ErrorEntidad();
                enError.ID = exe.HResult;
                enError.Descripcion = exe.Message;
                listSalidaVehiculosPaisanoEntidad.Add(new SalidaVehiculosPaisanoEntidad { Error = enError });
            }
            return listSalidaVehiculosPaisanoEntidad;
        }

        /// <summary>
        /// Maps six filter values onto the parameter entity; SP_GET_VEHICULOS_05_I below takes the
        /// same six inputs and differs only in the business method it calls.
        /// </summary>
        [HttpGet]
        [Route("SP_GET_VEHICULOS_05")]
        public List<SalidaVehiculosPaisanoEntidad> SP_GET_VEHICULOS_05(string IdMarca, string IdModelo, string IdEstilo, string IdCveAut, string ActPai, string Sitio)
        {
            ParametrosVehiculosPaisanoEntidad enParametros = new ParametrosVehiculosPaisanoEntidad();
            enParametros.IdMarca = IdMarca;
            enParametros.IdModelo = IdModelo;
            enParametros.IdEstilo = IdEstilo;
            enParametros.IdCveAut = IdCveAut;
            enParametros.ActPai = ActPai;
            enParametros.Sitio = Sitio;
            List<SalidaVehiculosPaisanoEntidad> listSalidaVehiculosPaisanoEntidad = new List<SalidaVehiculosPaisanoEntidad>();
            try
            {
                listSalidaVehiculosPaisanoEntidad = new BusinessVehiculosPaisano().SP_GET_VEHICULOS_05(enParametros);
            }
            catch (Exception exe)
            {
                ErrorEntidad enError = new ErrorEntidad();
                enError.ID = exe.HResult;
                enError.Descripcion = exe.Message;
                listSalidaVehiculosPaisanoEntidad.Add(new SalidaVehiculosPaisanoEntidad { Error = enError });
            }
            return listSalidaVehiculosPaisanoEntidad;
        }       

        /// <summary>
        /// The action name starts with F_ but it calls the business method
        /// SP_GET_VEHICULOS_PAISANO; the lowercase sts argument is stored in the Sts property.
        /// </summary>
        [HttpGet]
        [Route("F_GET_VEHICULOS_PAISANO")]
        public List<SalidaVehiculosPaisanoEntidad> F_GET_VEHICULOS_PAISANO(string IdMarca, string IdModelo, string IdVersion, string Precio, string IdEstilo, string CveEvtato, string ActivoPaisano, string sts, string Usuario)
        {
            ParametrosVehiculosPaisanoEntidad enParametros = new ParametrosVehiculosPaisanoEntidad();
            enParametros.IdMarca = IdMarca;
            enParametros.IdModelo = IdModelo;
            enParametros.IdVersion = IdVersion;
            enParametros.Precio = Precio;
            enParametros.IdEstilo = IdEstilo;
            enParametros.CveEvtato = CveEvtato;
            enParametros.ActivoPaisano = ActivoPaisano;
            enParametros.Sts = sts;
            enParametros.Usuario = Usuario;
            List<SalidaVehiculosPaisanoEntidad> listSalidaVehiculosPaisanoEntidad = new List<SalidaVehiculosPaisanoEntidad>();
            try
            {
                listSalidaVehiculosPaisanoEntidad = new BusinessVehiculosPaisano().SP_GET_VEHICULOS_PAISANO(enParametros);
            }
            catch (Exception exe)
            {
                ErrorEntidad enError = new ErrorEntidad();
                enError.ID = exe.HResult;
                enError.Descripcion = exe.Message;
                listSalidaVehiculosPaisanoEntidad.Add(new SalidaVehiculosPaisanoEntidad { Error = enError });
            }
            return listSalidaVehiculosPaisanoEntidad;
        }

        /// <summary>
        /// Returns a plain string array rather than an entity list, so there is no Error field to
        /// carry a failure.
        /// </summary>
        [HttpGet]
        [Route("F_UrlImagenes")]
        public string[] F_UrlImagenes(string pMarca, string pModelo, string pAnio, string pNumPue, string pBody, string pDrivenWheels, string pCabType)
        {
            // Pre-sized to four so the catch block can write into index 0; on success the array
            // from the business layer replaces it, whatever its length.
            string[] pImgUrl = new string[4];
            try
            {
                pImgUrl = new BusinessVehiculosPaisano().F_UrlImagenes(pMarca, pModelo, pAnio, pNumPue, pBody, pDrivenWheels,pCabType);
            }
            catch (Exception exe)
            {
                // On failure the caller gets the exception message in the first slot and null in
                // the other three, so slot 0 may hold either a URL or an error text.
                pImgUrl[0] = exe.Message;
            }
            return pImgUrl;
        }

        /// <summary>
        /// The same ParametrosClaveEvtato type serves as both the input and the output item; the
        /// pCveAut argument is stored in its CveEvtato property.
        /// </summary>
        [HttpGet]
        [Route("SP_GET_VEHICULOS_10")]
        public List<ParametrosClaveEvtato> SP_GET_VEHICULOS_10(string pCveAut)
        {
            ParametrosClaveEvtato enParametros = new ParametrosClaveEvtato();
            enParametros.CveEvtato = pCveAut;
            List<ParametrosClaveEvtato> ListParametrosClaveEvtato = new List<ParametrosClaveEvtato>();
            try
            {
                ListParametrosClaveEvtato = new BusinessVehiculosPaisano().SP_GET_VEHICULOS_10(enParametros);
            }
            catch (Exception exe)
            {
                ErrorEntidad enError = new ErrorEntidad();
                enError.ID = exe.HResult;
                enError.Descripcion = exe.Message;
                ListParametrosClaveEvtato.Add(new ParametrosClaveEvtato { Error = enError });
            }
            return ListParametrosClaveEvtato;
        }

        [HttpGet]
        [Route("F_ListadoImagenes")]
        public IList<ListadoImagenesEntidad> F_ListadoImagenes(string pIdJato)
        {
            // Starts as null rather than as an empty list; the catch block creates a list only if
            // the business call never assigned one.
            IList<ListadoImagenesEntidad> listArray = null;
            try
            {
                // Generic call in which the business layer is told to produce items of type
                // ListadoImagenesEntidad.
                listArray = new BusinessVehiculosPaisano().F_ListaImagenes<ListadoImagenesEntidad>(pIdJato);
            }
            catch (Exception exe)
            {
                if (listArray == null)
                    listArray = new List<ListadoImagenesEntidad>();
                // Unlike the other actions, the error goes into the item's own ID and Descripcion
                // properties instead of an ErrorEntidad wrapper.
                listArray.Add(new ListadoImagenesEntidad
                {
                    ID = exe.HResult,
                    Descripcion = exe.Message
                });
            }
            return listArray;
        }
        /// <summary>
        /// Same inputs and error handling as SP_GET_VEHICULOS_05, routed to the business method
        /// with the _I suffix.
        /// </summary>
        [HttpGet]
        [Route("SP_GET_VEHICULOS_05_I")]
        public List<SalidaVehiculosPaisanoEntidad> SP_GET_VEHICULOS_05_I(string IdMarca, string IdModelo, string IdEstilo, string IdCveAut, string ActPai, string Sitio)
        {
            ParametrosVehiculosPaisanoEntidad enParametros = new ParametrosVehiculosPaisanoEntidad();
            enParametros.IdMarca = IdMarca;
            enParametros.IdModelo = IdModelo;
            enParametros.IdEstilo = IdEstilo;
            enParametros.IdCveAut = IdCveAut;
            enParametros.ActPai = ActPai;
            enParametros.Sitio = Sitio;
            List<SalidaVehiculosPaisanoEntidad> listSalidaVehiculosPaisanoEntidad = new List<SalidaVehiculosPaisanoEntidad>();
            try
            {
                listSalidaVehiculosPaisanoEntidad = new BusinessVehiculosPaisano().SP_GET_VEHICULOS_05_I(enParametros);
            }
            catch (Exception exe)
            {
                ErrorEntidad enError = new ErrorEntidad();
                enError.ID = exe.HResult;
                enError.Descripcion = exe.Message;
                listSalidaVehiculosPaisanoEntidad.Add(new SalidaVehiculosPaisanoEntidad { Error = enError });
            }
            return listSalidaVehiculosPaisanoEntidad;
        }
    }
}
