/*
 * Stores a prospect's name, e-mail and phone through SP_SET_INSERT_PROSPECTO and returns the new
 * IdProspecto as text; null fields are stored as NULL.
 */
using Entidad.General;

namespace Business.General
{
    public class BusinessProspecto
    {
        public string F_SET_INSERT_Prospecto(ProspectoEntidad pProspecto)
        {
            return Datos.Insertar("SP_SET_INSERT_PROSPECTO", "@POU_IdProspecto",
                Datos.Entrada("@PIN_Nombre", pProspecto.Nombre),
                Datos.Entrada("@PIN_Correo", pProspecto.Correo),
                Datos.Entrada("@PIN_Telefono", pProspecto.Telefono));
        }
    }
}
