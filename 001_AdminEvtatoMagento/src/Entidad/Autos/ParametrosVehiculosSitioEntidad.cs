/*
 * Filters for the site-vehicle query; sts is read as the status filter.
 */
namespace Entidad.Autos
{
    public class ParametrosVehiculosSitioEntidad
    {
        public string IdSitio { get; set; }
        public string TipPub { get; set; }
        public string sts { get; set; }
    }
}
