/*
 * Filter and insert input for promotions; IdPromo is used only as a filter, since the insert gets
 * it back.
 */
namespace Entidad.General
{
    public class ParametrosTBL_PROMOCIONES_DEL_MESEntidad
    {
        public string IdPromo { get; set; }
        public string IdCatDet { get; set; }
        public string NombreImg { get; set; }
        public string Tooltip { get; set; }
        public string Sts { get; set; }
    }
}
