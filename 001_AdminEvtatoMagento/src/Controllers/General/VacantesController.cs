/*
 * Exposes vacancy data through two GET actions backed by BusinessVacantes: a list of all vacancies
 * and the details of one vacancy chosen by its integer id. Both return lists, and on failure each
 * returns a single entry with Error set instead of an error status.
 */
using Business.General;
using Entidad;
using Entidad.General;
using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Web.Http;

namespace AdminEvtatoMagento.Controllers.General
{
    [RoutePrefix("api/Vacantes")]

    public class VacantesController : ApiController
    {
        [HttpGet]
        [Route("Obtener_Vacantes")]
        public List<VacantesEntidad> Obtener_Vacantes()
        {
            List<VacantesEntidad> vacantesdatos = new List<VacantesEntidad>();
            try
            {
                // The list comes from BusinessVacantes.Periodos, even though the action is named
                // Obtener_Vacantes.
                vacantesdatos = new BusinessVacantes().Periodos();
            }
            catch (Exception ex)
            {
                ErrorEntidad pError = new ErrorEntidad();
                pError.ID = ex.HResult;
                pError.Descripcion = ex.Message;
                vacantesdatos.Add(new VacantesEntidad { Error = pError });
            }

            return vacantesdatos;
        }

        //api/Vacantes/Obtener_DetalleVacante?idvacante=5
        [HttpGet]
        [Route("Obtener_DetalleVacante")]
        public List<VacantesDetalleEntidad> Obtener_DetalleVacante(int idvacante)
        {
            // Only idvacante is set on the filter entity. Because it is an int, a value is always
            // passed to the business layer.
            VacantesDetalleEntidad pParametrosvacantes = new VacantesDetalleEntidad();
            pParametrosvacantes.idvacante = idvacante;

            List<VacantesDetalleEntidad> DetalleVacante = new List<VacantesDetalleEntidad>();
            try
            {
                DetalleVacante = new BusinessVacantes().Obtener_DetalleVacante(pParametrosvacantes);
            }
            catch (Exception ex)
            {
                ErrorEntidad pError = new ErrorEntidad();
                pError.ID = ex.HResult;
                pError.Descripcion = ex.Message;
                // The list is still empty here, so the error entry is its only item.
                DetalleVacante.Add(new VacantesDetalleEntidad { Error = pError });
            }

            return DetalleVacante;
        }
    }


}
