/*
 * A prospect's contact data; IdProspecto is not sent on insert, and the new ID comes back
 * separately.
 */
namespace Entidad.General
{
    public class ProspectoEntidad
    {
        public int IdProspecto { get; set; }
        public string Nombre { get; set; }
        public string Correo { get; set; }
        public string Telefono { get; set; }
        public Entidad.ErrorEntidad Error { get; set; }
    }
}
