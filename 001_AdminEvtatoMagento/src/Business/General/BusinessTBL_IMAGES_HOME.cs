/*
 * Reads and inserts home-page image rows. The read takes string filters, and each null becomes
 * "T". The insert stores null as NULL and returns the generated ID_IMAGE_HOME as text, which a
 * caller can pass back as the ID filter.
 */
using System.Collections.Generic;
using Entidad.General;

namespace Business.General
{
    public class BusinessTBL_IMAGES_HOME
    {
        public List<SalidaParametrosTBL_IMAGES_HOMEEntidad> SP_GET_TBL_IMAGES_HOME(ParametrosTBL_IMAGES_HOMEEntidad p)
        {
            return Datos.Consultar<SalidaParametrosTBL_IMAGES_HOMEEntidad>("SP_GET_TBL_IMAGES_HOME",
                Datos.Filtro("@PIN_ID_IMAGE_HOME", p.ID_IMAGE_HOME),
                Datos.Filtro("@PIN_IH_NOMBRE_IMG", p.IH_NOMBRE_IMG),
                Datos.Filtro("@PIN_STATUS", p.STATUS));
        }

        public string SP_SET_INSERT_TBL_IMAGES_HOME(ParametrosTBL_IMAGES_HOMEEntidad p)
        {
            return Datos.Insertar("SP_SET_INSERT_TBL_IMAGES_HOME", "@POU_ID_IMAGE_HOME",
                Datos.Entrada("@PIN_IH_NOMBRE_IMG", p.IH_NOMBRE_IMG),
                Datos.Entrada("@PIN_STATUS", p.STATUS));
        }
    }
}
