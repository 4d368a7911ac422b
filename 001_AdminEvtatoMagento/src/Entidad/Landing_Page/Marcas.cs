using System.Collections.Generic;

namespace Entidad.Landing_Page
{
    /// <summary>
    /// A brand with its models; Modelos starts empty and can be filled but not replaced.
    /// </summary>
    public class Marcas
    {
        public string DesMarcLocal { get; set; }
        public IList<Modelo> Modelos { get; } = new List<Modelo>();
    }
}
