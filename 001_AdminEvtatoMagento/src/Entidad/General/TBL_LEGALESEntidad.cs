/*
 * Filter and result for legal texts; the int ID_TIPO_PRODUCTO is 0 when not set.
 */
namespace Entidad.General
{
    public class TBL_LEGALESEntidad
    {
        public string ID_LEGAL { get; set; }
        public string ID_FICHA_HISTORICA { get; set; }
        public int ID_TIPO_PRODUCTO { get; set; }
        public string STATUS { get; set; }
        public Entidad.ErrorEntidad Error { get; set; }
    }
}
