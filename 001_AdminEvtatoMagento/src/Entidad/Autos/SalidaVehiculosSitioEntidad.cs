/*
 * One vehicle published on a site under a publication type. Numeric IDs arrive as ints, while
 * IdSitio stays text.
 */
namespace Entidad.Autos
{
    public class SalidaVehiculosSitioEntidad
    {
        public string IdSitio { get; set; }
        public string TipPub { get; set; }
        public string CveEvtato { get; set; }
        public int IdMarca { get; set; }
        public int IdModelo { get; set; }
        public string DescModelo { get; set; }
        public string Sts { get; set; }
        public Entidad.ErrorEntidad Error { get; set; }
    }
}
