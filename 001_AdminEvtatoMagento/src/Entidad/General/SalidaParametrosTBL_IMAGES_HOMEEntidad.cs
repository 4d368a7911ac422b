/*
 * One home image row; ID_IMAGE_HOME is an int here, unlike the string ID in the filter.
 */
namespace Entidad.General
{
    public class SalidaParametrosTBL_IMAGES_HOMEEntidad
    {
        public int ID_IMAGE_HOME { get; set; }
        public string IH_NOMBRE_IMG { get; set; }
        public string STATUS { get; set; }
        public Entidad.ErrorEntidad Error { get; set; }
    }
}
