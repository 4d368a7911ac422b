/*
 * Filters for the advantages read; all are strings, so each can be null and is then sent as "T".
 */
namespace Entidad.General
{
    public class ParametrosTBL_VENTAJAS_BENEFICIOSEntidad
    {
        public string ID_VENBEN { get; set; }
        public string ID_TIPPRO { get; set; }
        public string ID_FICHA_HISTORICA { get; set; }
        public string STATUS { get; set; }
    }
}
