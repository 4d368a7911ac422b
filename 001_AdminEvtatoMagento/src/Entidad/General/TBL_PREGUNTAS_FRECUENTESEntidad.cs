/*
 * Filter and result for frequently asked questions; every field except Error is a string.
 */
namespace Entidad.General
{
    public class TBL_PREGUNTAS_FRECUENTESEntidad
    {
        public string ID_PREG_FREC { get; set; }
        public string ID_FICHA_HISTORICA { get; set; }
        public string PREGUNTA { get; set; }
        public string STATUS { get; set; }
        public Entidad.ErrorEntidad Error { get; set; }
    }
}
