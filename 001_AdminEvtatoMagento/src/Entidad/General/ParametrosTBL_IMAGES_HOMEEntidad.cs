/*
 * Filter and insert input for home images; ID_IMAGE_HOME is used only by the read.
 */
namespace Entidad.General
{
    public class ParametrosTBL_IMAGES_HOMEEntidad
    {
        public string ID_IMAGE_HOME { get; set; }
        public string IH_NOMBRE_IMG { get; set; }
        public string STATUS { get; set; }
    }
}
