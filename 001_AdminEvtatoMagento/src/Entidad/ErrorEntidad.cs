/*
 * A failure carried inside a result row: an ID and a readable description.
 */
namespace Entidad
{
    public class ErrorEntidad
    {
        public int ID { get; set; }
        public string Descripcion { get; set; }
    }
}
