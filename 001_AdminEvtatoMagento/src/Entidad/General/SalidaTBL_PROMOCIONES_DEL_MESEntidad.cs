/*
 * One promotion row; the IDs are ints here, while the filter entity holds them as strings.
 */
namespace Entidad.General
{
    public class SalidaTBL_PROMOCIONES_DEL_MESEntidad
    {
        public int IdPromo { get; set; }
        public int IdCatDet { get; set; }
        public string NombreImg { get; set; }
        public string Tooltip { get; set; }
        public string Sts { get; set; }
        public Entidad.ErrorEntidad Error { get; set; }
    }
}
