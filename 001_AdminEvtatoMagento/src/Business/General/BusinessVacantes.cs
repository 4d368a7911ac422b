/*
 * Lists job openings with SP_GET_VACANTES and fetches one opening's details. idvacante is an int,
 * so it is sent as its text form and never as "T".
 */
using System.Collections.Generic;
using Entidad.General;

namespace Business.General
{
    public class BusinessVacantes
    {
        public List<VacantesEntidad> Periodos()
        {
            return Datos.Consultar<VacantesEntidad>("SP_GET_VACANTES");
        }

        public List<VacantesDetalleEntidad> Obtener_DetalleVacante(VacantesDetalleEntidad p)
        {
            return Datos.Consultar<VacantesDetalleEntidad>("SP_GET_VACANTESDET", Datos.Filtro("@PIN_idvacante", p.idvacante.ToString()));
        }
    }
}
