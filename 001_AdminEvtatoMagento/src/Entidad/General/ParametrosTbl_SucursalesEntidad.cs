/*
 * Both the branch search filter and its result row. Each string field that is null is sent as "T",
 * and each returned column is copied into the field of the same name, matched regardless of case.
 */
namespace Entidad.General
{
    public class ParametrosTbl_SucursalesEntidad
    {
        public string id_suc { get; set; }
        public string Nom_suc { get; set; }
        public string Domicilio_suc { get; set; }
        public string Deleg_suc { get; set; }
        public string Zona_suc { get; set; }
        public string Cp_suc { get; set; }
        public string Edo_suc { get; set; }
        public string Tel1_suc { get; set; }
        public string Tel2_suc { get; set; }
        public string Tel3_suc { get; set; }
        public string pVenta_suc { get; set; }
        public string Tipo_suc { get; set; }
        public string id_reg { get; set; }
        public string Status { get; set; }
        public Entidad.ErrorEntidad Error { get; set; }
    }
}
