/*
 * One entry of the openings list: ID, position and period.
 */
namespace Entidad.General
{
    public class VacantesEntidad
    {
        public int idvacante { get; set; }
        public string Puesto { get; set; }
        public string Periodo { get; set; }
        public Entidad.ErrorEntidad Error { get; set; }
    }
}
