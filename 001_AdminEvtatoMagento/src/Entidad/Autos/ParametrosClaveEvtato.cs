/*
 * Holds the vehicle rows read for a CveEvtato key, and also serves as that key's input.
 */
namespace Entidad.Autos
{
    public class ParametrosClaveEvtato
    {
        public string CveEvtato { get; set; }
        public int IdMarca { get; set; }
        public int IdModelo { get; set; }
        public int IdVersion { get; set; }
        public string DescVersion { get; set; }
        public Entidad.ErrorEntidad Error { get; set; }
    }
}
