/*
 * One row of either technical-data query. The CMG_ fields come from the category list, and
 * Especificacion and Valor come from the technical sheet. Fields the query does not return keep
 * their defaults.
 */
namespace Entidad.Autos
{
    public class SalidaVehiculosxEntidad
    {
        public int ID_CATMOSGRAL { get; set; }
        public int IdTipoSpec { get; set; }
        public string CMG_DESCRIPCION { get; set; }
        public string CMG_STATUS { get; set; }
        public int IdMarca { get; set; }
        public int IdModelo { get; set; }
        public int IdVersion { get; set; }
        public string Especificacion { get; set; }
        public string Valor { get; set; }
        public string STATUS { get; set; }
        public Entidad.ErrorEntidad Error { get; set; }
    }
}
