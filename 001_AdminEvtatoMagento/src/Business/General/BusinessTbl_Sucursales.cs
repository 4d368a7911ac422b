/*
 * Branch-office queries: a fourteen-filter search, plus two parameterless lists of the states and
 * zones that have branches. The search uses ParametrosTbl_SucursalesEntidad as both filter and
 * result row, so each returned column lands in the property of the same name.
 */
using System.Collections.Generic;
using Entidad.General;

namespace Business.General
{
    public class BusinessTbl_Sucursales
    {
        public List<ParametrosTbl_SucursalesEntidad> SP_GET_Tbl_Sucursales(ParametrosTbl_SucursalesEntidad p)
        {
            // Filters are sent in the order of the entity's properties. Any null one becomes "T",
            // so a call that sets only Zona_suc narrows by zone alone.
            return Datos.Consultar<ParametrosTbl_SucursalesEntidad>("SP_GET_Tbl_Sucursales",
                Datos.Filtro("@PIN_id_suc", p.id_suc),
                Datos.Filtro("@PIN_Nom_suc", p.Nom_suc),
                Datos.Filtro("@PIN_Domicilio_suc", p.Domicilio_suc),
                Datos.Filtro("@PIN_Deleg_suc", p.Deleg_suc),
                Datos.Filtro("@PIN_Zona_suc", p.Zona_suc),
                Datos.Filtro("@PIN_Cp_suc", p.Cp_suc),
                Datos.Filtro("@PIN_Edo_suc", p.Edo_suc),
                Datos.Filtro("@PIN_Tel1_suc", p.Tel1_suc),
                Datos.Filtro("@PIN_Tel2_suc", p.Tel2_suc),
                Datos.Filtro("@PIN_Tel3_suc", p.Tel3_suc),
                Datos.Filtro("@PIN_pVenta_suc", p.pVenta_suc),
                Datos.Filtro("@PIN_Tipo_suc", p.Tipo_suc),
                Datos.Filtro("@PIN_id_reg", p.id_reg),
                Datos.Filtro("@PIN_Status", p.Status));
        }

        public List<ParametrosEstadoZona> F_GET_Tbl_SucursalesEdos()
        {
            return Datos.Consultar<ParametrosEstadoZona>("SP_GET_Tbl_SucursalesEdos");
        }

        public List<ParametrosEstadoZona> F_GET_Tbl_ZONAS_Sucursales_Actuales()
        {
            return Datos.Consultar<ParametrosEstadoZona>("SP_GET_Tbl_ZONAS_Sucursales_Actuales");
        }
    }
}
