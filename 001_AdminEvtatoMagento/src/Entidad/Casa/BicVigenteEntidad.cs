/*
 * One BIC row of a group; ON_IMPPES is a decimal, so a value such as 10.25 keeps its decimals.
 */
namespace Entidad.Casa
{
    public class BicVigenteEntidad
    {
        public int ID_BIC { get; set; }
        public string GRUPO { get; set; }
        public string DESCRIPCION { get; set; }
        public string VALOR { get; set; }
        public decimal ON_IMPPES { get; set; }
        public Entidad.ErrorEntidad Error { get; set; }
    }
}
