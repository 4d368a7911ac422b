/*
 * One opening's details; idvacante also serves as the filter and, being an int, is 0 when unset.
 */
namespace Entidad.General
{
    public class VacantesDetalleEntidad
    {
        public int idvacante { get; set; }
        public string Puesto { get; set; }
        public string Periodo { get; set; }
        public string Descripcion { get; set; }
        public string Requisitos { get; set; }
        public Entidad.ErrorEntidad Error { get; set; }
    }
}
