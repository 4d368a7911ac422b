/*
 * Lists the brands offered on one site by running SP_GET_MarcasSitio; a null site is sent as the
 * match-all filter "T".
 */
using System.Collections.Generic;
using Entidad.Autos;

namespace Business.Autos
{
    public class BusinessMarcasSitio
    {
        public List<SalidaMarcasSitioEntidad> SP_GET_MarcasSitio(ParametrosMarcasSitioEntidad p)
        {
            return Datos.Consultar<SalidaMarcasSitioEntidad>("SP_GET_MarcasSitio", Datos.Filtro("@PIN_Sitio", p.Sitio));
        }
    }
}
