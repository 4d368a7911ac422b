/*
 * One brand sold on a site, with its local name; Error carries a failure description.
 */
namespace Entidad.Autos
{
    public class SalidaMarcasSitioEntidad
    {
        public int IdMarca { get; set; }
        public string DesMarcLocal { get; set; }
        public Entidad.ErrorEntidad Error { get; set; }
    }
}
