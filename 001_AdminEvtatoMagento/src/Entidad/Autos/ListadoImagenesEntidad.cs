/*
 * One image row: its IdJato, address and description, filled in by column name.
 */
namespace Entidad.Autos
{
    public class ListadoImagenesEntidad
    {
        public string IdJato { get; set; }
        public string UrlImagen { get; set; }
        public int ID { get; set; }
        public string Descripcion { get; set; }
    }
}
