/*
 * Input for all the vehicle queries. Every field is a string, so any can be left null and is then
 * sent as "T". Each query reads only its own subset, for example Sitio for the _05 queries and
 * IdSitio for the site query.
 */
namespace Entidad.Autos
{
    public class ParametrosVehiculosPaisanoEntidad
    {
        public string IdMarca { get; set; }
        public string IdSitio { get; set; }
        public string UrlImg { get; set; }
        public string IdModelo { get; set; }
        public string IdEstilo { get; set; }
        public string IdCveAut { get; set; }
        public string ActPai { get; set; }
        public string Sitio { get; set; }
        public string IdVersion { get; set; }
        public string Precio { get; set; }
        public string CveEvtato { get; set; }
        public string ActivoPaisano { get; set; }
        public string Sts { get; set; }
        public string Usuario { get; set; }
    }
}
