/*
 * Reads and inserts advantage rows. The read sends every filter through Datos.Filtro, so null
 * means "T". The insert sends values through Datos.Entrada, so null is stored as NULL, and returns
 * the new ID_VENBEN as text taken from the procedure's integer output parameter.
 */
using System.Collections.Generic;
using Entidad.General;

namespace Business
{
    public class BusinessTBL_VENTAJAS_BENEFICIOS
    {
        public List<SalidaParametrosTBL_VENTAJAS_BENEFICIOSEntidad> ListaTBL_VENTAJAS_BENEFICIOS(ParametrosTBL_VENTAJAS_BENEFICIOSEntidad p)
        {
            return Datos.Consultar<SalidaParametrosTBL_VENTAJAS_BENEFICIOSEntidad>("SP_GET_TBL_VENTAJAS_BENEFICIOS",
                Datos.Filtro("@PIN_ID_VENBEN", p.ID_VENBEN),
                Datos.Filtro("@PIN_ID_TIPPRO", p.ID_TIPPRO),
                Datos.Filtro("@PIN_ID_FICHA_HISTORICA", p.ID_FICHA_HISTORICA),
                Datos.Filtro("@PIN_STATUS", p.STATUS));
        }

        public string SP_SET_INSERT_TBL_VENTAJAS_BENEFICIOS(SalidaParametrosTBL_VENTAJAS_BENEFICIOSEntidad p)
        {
            // No ID is sent; the procedure assigns it and writes it to @POU_ID_VENBEN.
            return Datos.Insertar("SP_SET_INSERT_TBL_VENTAJAS_BENEFICIOS", "@POU_ID_VENBEN",
                Datos.Entrada("@PIN_ID_TIPPRO", p.ID_TIPPRO),
                Datos.Entrada("@PIN_ID_FICHA_HISTORICA", p.ID_FICHA_HISTORICA),
                Datos.Entrada("@PIN_STATUS", p.STATUS));
        }
    }
}
