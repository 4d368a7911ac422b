/*
 * Looks up frequently asked questions by ID, history sheet, question text and status. The same
 * entity type serves as both filter and result, and each null filter is sent as "T".
 */
using System.Collections.Generic;
using Entidad.General;

namespace Business.General
{
    public class BusinessTBL_PREGUNTAS_FRECUENTES
    {
        public List<TBL_PREGUNTAS_FRECUENTESEntidad> SP_GET_TBL_PREGUNTAS_FRECUENTES(TBL_PREGUNTAS_FRECUENTESEntidad p)
        {
            return Datos.Consultar<TBL_PREGUNTAS_FRECUENTESEntidad>("SP_GET_TBL_PREGUNTAS_FRECUENTES",
                Datos.Filtro("@PIN_ID_PREG_FREC", p.ID_PREG_FREC),
                Datos.Filtro("@PIN_ID_FICHA_HISTORICA", p.ID_FICHA_HISTORICA),
                Datos.Filtro("@PIN_PREGUNTA", p.PREGUNTA),
                Datos.Filtro("@PIN_STATUS", p.STATUS));
        }
    }
}
