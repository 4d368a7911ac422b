/*
 * Filters for both technical-data queries: the first three for categories; brand, model, version,
 * IdTipoSpec and STATUS for the technical sheet.
 */
namespace Entidad.Autos
{
    public class ParametrosVehiculosxEntidad
    {
        public string ID_CATMOSGRAL { get; set; }
        public string IdTipoSpec { get; set; }
        public string CMG_STATUS { get; set; }
        public string IdMarca { get; set; }
        public string IdModelo { get; set; }
        public string IdVersion { get; set; }
        public string STATUS { get; set; }
    }
}
