/*
 * One model of a brand; Marca holds the brand name as text next to the numeric IdMarca.
 */
namespace Entidad.Landing_Page
{
    public class Modelo
    {
        public int IdMarca { get; set; }
        public string DescModelo { get; set; }
        public int IdModelo { get; set; }
        public string Marca { get; set; }
    }
}
