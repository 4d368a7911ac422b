/*
 * Serves branch data from BusinessTbl_Sucursales through three GET actions. The first is a
 * filtered search whose fourteen query-string values are copied field by field onto a
 * ParametrosTbl_SucursalesEntidad, which is also the element type of its result. The other two
 * take no input and return ParametrosEstadoZona lists. Each action reports failure the same way: a
 * list with one entry whose Error is set.
 */
using Business.General;
using Entidad;
using Entidad.General;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Web.Http;

namespace AdminEvtatoMagento.Controllers.General
{
    [RoutePrefix("api/Tbl_Sucursales")]

    public class Tbl_SucursalesController : ApiController
    {
        [HttpGet]
        [Route("F_GET_Tbl_Sucursales")]
        public List<ParametrosTbl_SucursalesEntidad> F_GET_Tbl_Sucursales(string id_suc, string Nom_suc, string Domicilio_suc, string Deleg_suc, string Zona_suc, string Cp_suc, string Edo_suc, string Tel1_suc, string Tel2_suc, string Tel3_suc, string pVenta_suc, string Tipo_suc, string id_reg, string Status)
        {
            // Each query-string value maps to the property of the same name. A new filter has to
            // be added both to the signature and to this block, or it never reaches the business
            // layer.
            ParametrosTbl_SucursalesEntidad pParametrosTBL__SUCURSALES = new ParametrosTbl_SucursalesEntidad();
            pParametrosTBL__SUCURSALES.id_suc = id_suc;
            pParametrosTBL__SUCURSALES.Nom_suc = Nom_suc;
            pParametrosTBL__SUCURSALES.Domicilio_suc = Domicilio_suc;
            pParametrosTBL__SUCURSALES.Deleg_suc = Deleg_suc;
            pParametrosTBL__SUCURSALES.Zona_suc = Zona_suc;
            pParametrosTBL__SUCURSALES.Cp_suc = Cp_suc;
            pParametrosTBL__SUCURSALES.Edo_suc = Edo_suc;
            pParametrosTBL__SUCURSALES.Tel1_suc = Tel1_suc;
            pParametrosTBL__SUCURSALES.Tel2_suc = Tel2_suc;
            pParametrosTBL__SUCURSALES.Tel3_suc = Tel3_suc;
            pParametrosTBL__SUCURSALES.pVenta_suc = pVenta_suc;
            pParametrosTBL__SUCURSALES.Tipo_suc = Tipo_suc;
            pParametrosTBL__SUCURSALES.id_reg = id_reg;
            pParametrosTBL__SUCURSALES.Status = Status;

            List<ParametrosTbl_SucursalesEntidad> ListaTbl_Sucursales = new List<ParametrosTbl_SucursalesEntidad>();
            try
            {
                ListaTbl_Sucursales = new BusinessTbl_Sucursales().SP_GET_Tbl_Sucursales(pParametrosTBL__SUCURSALES);
            }
            catch (Exception ex)
            {
                ErrorEntidad pError = new ErrorEntidad();
                pError.ID = ex.HResult;
                pError.Descripcion = ex.Message;
                // The business call threw before assigning, so the response is just this one error
                // entry.
                ListaTbl_Sucursales.Add(new ParametrosTbl_SucursalesEntidad { Error = pError });
            }

            return ListaTbl_Sucursales;
        }

        /// <summary>
        /// Shares ParametrosEstadoZona with the zones action below, so both responses have the same
        /// shape and the same one-entry error convention.
        /// </summary>
        [HttpGet]
        [Route("F_GET_Tbl_SucursalesEdos")]
        public List<ParametrosEstadoZona> F_GET_Tbl_SucursalesEdos()
        {
            List<ParametrosEstadoZona> ListaTbl_Sucursales = new List<ParametrosEstadoZona>();
            try
            {
                ListaTbl_Sucursales = new BusinessTbl_Sucursales().F_GET_Tbl_SucursalesEdos();
            }
            catch (Exception ex)
            {
                ErrorEntidad pError = new ErrorEntidad();
                pError.ID = ex.HResult;
                pError.Descripcion = ex.Message;
                // A failure yields a list holding only this entry with Error set.
                ListaTbl_Sucursales.Add(new ParametrosEstadoZona { Error = pError });
            }

            return ListaTbl_Sucursales;
        }

        /// <summary>
        /// Takes no filters; the business method alone decides which zones it returns.
        /// </summary>
        [HttpGet]
        [Route("F_GET_Tbl_ZONAS_Sucursales_Actuales")]
        public List<ParametrosEstadoZona> F_GET_Tbl_ZONAS_Sucursales_Actuales()
        {
            List<ParametrosEstadoZona> ListaTbl_Sucursales = new List<ParametrosEstadoZona>();
            try
            {
                ListaTbl_Sucursales = new BusinessTbl_Sucursales().F_GET_Tbl_ZONAS_Sucursales_Actuales();
            }
            catch (Exception ex)
            {
                ErrorEntidad pError = new ErrorEntidad();
                pError.ID = ex.HResult;
                pError.Descripcion = ex.Message;
                // As in the other actions, a one-item list with Error set replaces the result on
                // failure.
                ListaTbl_Sucursales.Add(new ParametrosEstadoZona { Error = pError });
            }

            return ListaTbl_Sucursales;
        }
    }
}
