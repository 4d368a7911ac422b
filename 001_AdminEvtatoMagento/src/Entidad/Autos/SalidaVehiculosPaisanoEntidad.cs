/*
 * One vehicle row shared by all the vehicle queries. Properties that a procedure does not return
 * stay at 0 or null, so which ones are set depends on the query.
 */
namespace Entidad.Autos
{
    public class SalidaVehiculosPaisanoEntidad
    {
        public string CveEvtato { get; set; }
        public int IdMarca { get; set; }
        public string DescMarca { get; set; }
        public int IdModelo { get; set; }
        public string DescModelo { get; set; }
        public int IdVersion { get; set; }
        public string DescVersion { get; set; }
        public int IdEstilo { get; set; }
        /// <summary>
        /// A decimal, so a stored price such as 299900.50 keeps its cents.
        /// </summary>
        public decimal Precio { get; set; }
        public string ActivoPaisano { get; set; }
        public string Sts { get; set; }
        public string UrlImagen { get; set; }
        public Entidad.ErrorEntidad Error { get; set; }
    }
}
