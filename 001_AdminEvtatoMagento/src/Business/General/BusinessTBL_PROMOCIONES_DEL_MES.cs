/*
 * Reads and inserts monthly promotions. The read filters by five values, and each null becomes
 * "T". The insert leaves IdPromo out, sends the other four values with null stored as NULL, and
 * returns as text the IdPromo that the procedure writes to its integer output parameter.
 */
using System.Collections.Generic;
using Entidad.General;

namespace Business.General
{
    public class BusinessTBL_PROMOCIONES_DEL_MES
    {
        public List<SalidaTBL_PROMOCIONES_DEL_MESEntidad> SP_GET_TBL_PROMOCIONES_DEL_MES(ParametrosTBL_PROMOCIONES_DEL_MESEntidad p)
        {
            return Datos.Consultar<SalidaTBL_PROMOCIONES_DEL_MESEntidad>("SP_GET_TBL_PROMOCIONES_DEL_MES",
                Datos.Filtro("@PIN_IdPromo", p.IdPromo),
                Datos.Filtro("@PIN_IdCatDet", p.IdCatDet),
                Datos.Filtro("@PIN_NombreImg", p.NombreImg),
                Datos.Filtro("@PIN_Tooltip", p.Tooltip),
                Datos.Filtro("@PIN_Sts", p.Sts));
        }

        public string SP_SET_INSERT_TBL_PROMOCIONES_DEL_MES(ParametrosTBL_PROMOCIONES_DEL_MESEntidad p)
        {
            return Datos.Insertar("SP_SET_INSERT_TBL_PROMOCIONES_DEL_MES", "@POU_IdPromo",
                Datos.Entrada("@PIN_IdCatDet", p.IdCatDet),
                Datos.Entrada("@PIN_NombreImg", p.NombreImg),
                Datos.Entrada("@PIN_Tooltip", p.Tooltip),
                Datos.Entrada("@PIN_Sts", p.Sts));
        }
    }
}
