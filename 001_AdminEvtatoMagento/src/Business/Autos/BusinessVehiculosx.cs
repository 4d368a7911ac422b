/*
 * Two technical-data queries: the general display categories of a spec type, and the specification
 * rows for a brand, model and version.
 */
using System.Collections.Generic;
using Entidad.Autos;

namespace Business.Autos
{
    public class BusinessVehiculosx
    {
        public List<SalidaVehiculosxEntidad> GET_TBL_CATEGMOSTRARGRAL(ParametrosVehiculosxEntidad p)
        {
            return Datos.Consultar<SalidaVehiculosxEntidad>("SP_GET_TBL_CATEGMOSTRARGRAL",
                Datos.Filtro("@PIN_ID_CATMOSGRAL", p.ID_CATMOSGRAL),
                Datos.Filtro("@PIN_IdTipoSpec", p.IdTipoSpec),
                Datos.Filtro("@PIN_CMG_STATUS", p.CMG_STATUS));
        }

        public List<SalidaVehiculosxEntidad> SP_GET_FICHATECNICA(ParametrosVehiculosxEntidad p)
        {
            // Rows come back as SalidaVehiculosxEntidad with Especificacion and Valor filled.
            // Columns the procedure does not return leave their properties at 0 or null.
            return Datos.Consultar<SalidaVehiculosxEntidad>("SP_GET_FICHATECNICA",
                Datos.Filtro("@PIN_IdMarca", p.IdMarca),
                Datos.Filtro("@PIN_IdModelo", p.IdModelo),
                Datos.Filtro("@PIN_IdVersion", p.IdVersion),
                Datos.Filtro("@PIN_IdTipoSpec", p.IdTipoSpec),
                Datos.Filtro("@PIN_STATUS", p.STATUS));
        }
    }
}
