/*
 * Input for the site brand list; a null Sitio is sent as "T".
 */
namespace Entidad.Autos
{
    public class ParametrosMarcasSitioEntidad
    {
        public string Sitio { get; set; }
    }
}
