/*
 * One entry of the branch lists: the state list is read from Edo_suc and the zone list from
 * Zona_suc.
 */
namespace Entidad.General
{
    public class ParametrosEstadoZona
    {
        public string Edo_suc { get; set; }
        public string Zona_suc { get; set; }
        public Entidad.ErrorEntidad Error { get; set; }
    }
}
