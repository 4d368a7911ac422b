/*
 * Returns TBL_PREGUNTAS_FRECUENTES records filtered by id, historical record id, question text and
 * status. The four query-string values are copied onto a TBL_PREGUNTAS_FRECUENTESEntidad, which is
 * both the filter and the element type of the result, and then passed to
 * BusinessTBL_PREGUNTAS_FRECUENTES.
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
   [RoutePrefix("api/TBL_PREGUNTAS_FRECUENTES")]

    public class TBL_PREGUNTAS_FRECUENTESController : ApiController
    {
        [HttpGet]
        [Route("F_GET_TBL_PREGUNTAS_FRECUENTES")]
        public List<TBL_PREGUNTAS_FRECUENTESEntidad> F_GET_TBL_PREGUNTAS_FRECUENTES(string pID_PREG_FREC, string pID_FICHA_HISTORICA, string pPREGUNTA, string pSTATUS)
        {
            // Values are copied unchanged. How null or empty filters are treated depends on the
            // business layer's query.
            TBL_PREGUNTAS_FRECUENTESEntidad pParametrosTBL_PREGUNTAS_FRECUENTES = new TBL_PREGUNTAS_FRECUENTESEntidad();
            pParametrosTBL_PREGUNTAS_FRECUENTES.ID_PREG_FREC = pID_PREG_FREC;
            pParametrosTBL_PREGUNTAS_FRECUENTES.ID_FICHA_HISTORICA = pID_FICHA_HISTORICA;
            pParametrosTBL_PREGUNTAS_FRECUENTES.PREGUNTA = pPREGUNTA;
            pParametrosTBL_PREGUNTAS_FRECUENTES.STATUS = pSTATUS;

            List<TBL_PREGUNTAS_FRECUENTESEntidad> ListaTBL_PREGUNTAS_FRECUENTES = new List<TBL_PREGUNTAS_FRECUENTESEntidad>();
            try
            {
               
                ListaTBL_PREGUNTAS_FRECUENTES = new BusinessTBL_PREGUNTAS_FRECUENTES().SP_GET_TBL_PREGUNTAS_FRECUENTES(pParametrosTBL_PREGUNTAS_FRECUENTES);
            }
            catch (Exception ex)
            {
                ErrorEntidad pError = new ErrorEntidad();
                pError.ID = ex.HResult;
                pError.Descripcion = ex.Message;
                // The response stays a list on failure, holding one entity with only Error set, so
                // callers must inspect Error rather than the status code.
                ListaTBL_PREGUNTAS_FRECUENTES.Add(new TBL_PREGUNTAS_FRECUENTESEntidad { Error = pError });
            }

            return ListaTBL_PREGUNTAS_FRECUENTES;
        }
    }
}
