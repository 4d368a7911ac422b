/*
 * Returns the current BIC rows for one group. It runs a parameterized SQL query through
 * BusinessBic, binding the group to @GRUPO rather than joining it into the SQL text.
 */
using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Web.Http;
using Entidad;
using Entidad.Casa;
using Entidad.General;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using Business;
using Business.Casa;

namespace AdminEvtatoMagento.Controllers.Casa
{
    [RoutePrefix("api/Bic")]

    public class BICController : ApiController
    {
        [HttpGet]
        [Route("F_DsBic_Grupo")]
        public List<BicVigenteEntidad> F_DsBic_Grupo(string pGrupoBic)
        {
            List<BicVigenteEntidad> ListaBicGrupoEntidad = new List<BicVigenteEntidad>();

            try
            {
                // Selects only rows with VALOR = 'T' in the requested group, ordered by ON_IMPPES.
                // The generic argument tells the business layer which entity each row maps to.
                ListaBicGrupoEntidad = new BusinessBic().F_DsBic_Grupo<BicVigenteEntidad>
                (
                    "SELECT * FROM BIC_Vigentes WHERE (VALOR = 'T') AND (GRUPO = @GRUPO) ORDER BY ON_IMPPES",
                    Datos.Entrada("@GRUPO", pGrupoBic)
                );
            }
            catch (Exception ex)
            {
                ErrorEntidad pError = new ErrorEntidad();
                pError.ID = ex.HResult;
                pError.Descripcion = ex.Message;

                // Errors become a single entry with only Error set, so the response keeps the list
                // shape.
                ListaBicGrupoEntidad.Add(new BicVigenteEntidad { Error = pError });
            }

            return ListaBicGrupoEntidad;
        }
    }
}
