/*
 * Looks up legal-text rows by ID, history sheet, product type and status through
 * SP_GET_TBL_LEGALES.
 */
using System.Collections.Generic;
using Entidad.General;

namespace Business.General
{
    public class BusinessTBL_LEGALES
    {
        public List<TBL_LEGALESEntidad> SP_GET_TBL_LEGALES(TBL_LEGALESEntidad p)
        {
            return Datos.Consultar<TBL_LEGALESEntidad>("SP_GET_TBL_LEGALES",
                Datos.Filtro("@PIN_ID_LEGAL", p.ID_LEGAL),
                Datos.Filtro("@PIN_ID_FICHA_HISTORICA", p.ID_FICHA_HISTORICA),
                Datos.Filtro("@PIN_ID_TIPO_PRODUCTO", p.ID_TIPO_PRODUCTO.ToString()),
                Datos.Filtro("@PIN_STATUS", p.STATUS));
        }
    }
}
