/*
 * One advantage row and also the insert input; ID_VENBEN is not sent and comes back from the
 * output parameter.
 */
namespace Entidad.General
{
    public class SalidaParametrosTBL_VENTAJAS_BENEFICIOSEntidad
    {
        public int ID_VENBEN { get; set; }
        public string ID_TIPPRO { get; set; }
        public string ID_FICHA_HISTORICA { get; set; }
        public string STATUS { get; set; }
        public Entidad.ErrorEntidad Error { get; set; }
    }
}
