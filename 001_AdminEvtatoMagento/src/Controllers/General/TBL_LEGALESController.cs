/*
 * Looks up TBL_LEGALES records using four query-string filters. The filters are copied onto a
 * TBL_LEGALESEntidad, which serves as both the filter object and the row type, and
 * BusinessTBL_LEGALES returns the matching list.
 */
using Business.General;
using Entidad;
using Entidad.General;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Web.Http;

namespace AdminEvtatoMagento.Controllers.General
{
    [RoutePrefix("api/TBL_LEGALES")]
    public class TBL_LEGALESController : ApiController
    {
        [HttpGet]
        [Route("F_GET_TBL_LEGALES")]
        public List<TBL_LEGALESEntidad> F_GET_TBL_LEGALES(string pID_LEGAL, string pID_FICHA_HISTORICA, int pID_TIPO_PRODUCTO, string pSTATUS)
        {
            TBL_LEGALESEntidad pParametrosTBL_LEGALES = new TBL_LEGALESEntidad();
            pParametrosTBL_LEGALES.ID_LEGAL = pID_LEGAL;
            pParametrosTBL_LEGALES.ID_FICHA_HISTORICA = pID_FICHA_HISTORICA;
            // This is the only non-string filter, so it always carries a number and cannot express
            // "no filter" as null the way the string filters can.
            pParametrosTBL_LEGALES.ID_TIPO_PRODUCTO = pID_TIPO_PRODUCTO;
            pParametrosTBL_LEGALES.STATUS = pSTATUS;

            List<TBL_LEGALESEntidad> ListaTBL_LEGALES = new List<TBL_LEGALESEntidad>();
            try
            {
                ListaTBL_LEGALES = new BusinessTBL_LEGALES().SP_GET_TBL_LEGALES(pParametrosTBL_LEGALES);
            }
            catch (Exception ex)
            {
                ErrorEntidad pError = new ErrorEntidad();
                pError.ID = ex.HResult;
                pError.Descripcion = ex.Message;
                // On failure the list holds just this entity with Error set, and the HTTP status
                // stays 200.
                ListaTBL_LEGALES.Add(new TBL_LEGALESEntidad { Error = pError });
            }

            return ListaTBL_LEGALES;
        }
    }
}
