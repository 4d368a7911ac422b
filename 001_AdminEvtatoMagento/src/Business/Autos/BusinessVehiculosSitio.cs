/*
 * Lists a site's vehicles for one publication type and status through SP_GET_VehiculosSitioTipPub;
 * each null filter is sent as "T".
 */
using System.Collections.Generic;
using Entidad.Autos;

namespace Business.Autos
{
    public class BusinessVehiculosSitio
    {
        public List<SalidaVehiculosSitioEntidad> SP_GET_VehiculosSitioTipPub(ParametrosVehiculosSitioEntidad p)
        {
            return Datos.Consultar<SalidaVehiculosSitioEntidad>("SP_GET_VehiculosSitioTipPub",
                Datos.Filtro("@PIN_IdSitio", p.IdSitio),
                Datos.Filtro("@PIN_TipPub", p.TipPub),
                Datos.Filtro("@PIN_Sts", p.sts));
        }
    }
}
