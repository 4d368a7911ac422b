/*
 * Vehicle queries: each public method packs its arguments into SqlParameters and hands them to
 * Datos.Consultar, which copies each returned column into the entity property of the same name.
 * Filter values left null become "T" through Datos.Filtro. The one exception is the image prefix
 * of F_GET_VEHICULOS_SITMAR, which goes through Datos.Entrada. Both _05 queries share the
 * parameter set built by Filtros05, so both procedures must declare the same six parameters.
 */
using System.Collections.Generic;
using System.Linq;
using Entidad.Autos;

namespace Business.Autos
{
    public class BusinessVehiculosPaisano
    {
        /// <summary>The models of a brand on a site; each image address starts with p.UrlImg.</summary>
        public List<SalidaVehiculosPaisanoEntidad> F_GET_VEHICULOS_SITMAR(ParametrosVehiculosPaisanoEntidad p)
        {
            // A null prefix is sent as an empty string, not as "T" or NULL, because the procedure
            // puts it in front of each image address.
            return Datos.Consultar<SalidaVehiculosPaisanoEntidad>("SP_GET_VEHICULOS_SITMAR",
                Datos.Filtro("@PIN_IdMarca", p.IdMarca),
                Datos.Filtro("@PIN_IdSitio", p.IdSitio),
                Datos.Entrada("@PIN_UrlImg", p.UrlImg ?? ""));
        }

        public List<SalidaVehiculosPaisanoEntidad> SP_GET_VEHICULOS_05(ParametrosVehiculosPaisanoEntidad p)
        {
            return Datos.Consultar<SalidaVehiculosPaisanoEntidad>("SP_GET_VEHICULOS_05", Filtros05(p));
        }

        public List<SalidaVehiculosPaisanoEntidad> SP_GET_VEHICULOS_05_I(ParametrosVehiculosPaisanoEntidad p)
        {
            return Datos.Consultar<SalidaVehiculosPaisanoEntidad>("SP_GET_VEHICULOS_05_I", Filtros05(p));
        }

        /// <summary>
        /// Builds a fresh array on each call because a SqlParameter already in one command's
        /// collection cannot be added to another. A single shared array would make the second query
        /// throw.
        /// </summary>
        private static System.Data.SqlClient.SqlParameter[] Filtros05(ParametrosVehiculosPaisanoEntidad p)
        {
            return new[]
            {
                Datos.Filtro("@PIN_IdMarca", p.IdMarca),
                Datos.Filtro("@PIN_IdModelo", p.IdModelo),
                Datos.Filtro("@PIN_IdEstilo", p.IdEstilo),
                Datos.Filtro("@PIN_IdCveAut", p.IdCveAut),
                Datos.Filtro("@PIN_ActPai", p.ActPai),
                Datos.Filtro("@PIN_Sitio", p.Sitio)
            };
        }

        public List<SalidaVehiculosPaisanoEntidad> SP_GET_VEHICULOS_PAISANO(ParametrosVehiculosPaisanoEntidad p)
        {
            // Sends nine filters in this order; a call with every value null sends nine "T"
            // values.
            return Datos.Consultar<SalidaVehiculosPaisanoEntidad>("SP_GET_VEHICULOS_PAISANO",
                Datos.Filtro("@PIN_IdMarca", p.IdMarca),
                Datos.Filtro("@PIN_IdModelo", p.IdModelo),
                Datos.Filtro("@PIN_IdVersion", p.IdVersion),
                Datos.Filtro("@PIN_Precio", p.Precio),
                Datos.Filtro("@PIN_IdEstilo", p.IdEstilo),
                Datos.Filtro("@PIN_CveEvtato", p.CveEvtato),
                Datos.Filtro("@PIN_ActivoPaisano", p.ActivoPaisano),
                Datos.Filtro("@PIN_Sts", p.Sts),
                Datos.Filtro("@PIN_Usuario", p.Usuario));
        }

        /// <summary>The image addresses held for the vehicle that the seven values describe.</summary>
        public string[] F_UrlImagenes(string pMarca, string pModelo, string pAnio, string pNumPue, string pBody, string pDrivenWheels, string pCabType)
        {
            // Reads the rows as ListadoImagenesEntidad and keeps only UrlImagen, in row order; no
            // rows gives an empty array.
            return Datos.Consultar<ListadoImagenesEntidad>("SP_GET_URL_IMAGENES",
                Datos.Filtro("@PIN_Marca", pMarca),
                Datos.Filtro("@PIN_Modelo", pModelo),
                Datos.Filtro("@PIN_Anio", pAnio),
                Datos.Filtro("@PIN_NumPue", pNumPue),
                Datos.Filtro("@PIN_Body", pBody),
                Datos.Filtro("@PIN_DrivenWheels", pDrivenWheels),
                Datos.Filtro("@PIN_CabType", pCabType)).Select(i => i.UrlImagen).ToArray();
        }

        public List<ParametrosClaveEvtato> SP_GET_VEHICULOS_10(ParametrosClaveEvtato p)
        {
            // Reads rows straight into ParametrosClaveEvtato, so the CveEvtato, IdMarca, IdModelo,
            // IdVersion and DescVersion columns fill those properties.
            return Datos.Consultar<ParametrosClaveEvtato>("SP_GET_VEHICULOS_10", Datos.Filtro("@PIN_CveEvtato", p.CveEvtato));
        }

        /// <summary>
        /// Generic over the row type, so any class with a parameterless constructor and properties
        /// named like the returned columns can receive the images.
        /// </summary>
        public List<T> F_ListaImagenes<T>(string pIdJato) where T : new()
        {
            return Datos.Consultar<T>("SP_GET_IMAGENES_JATO", Datos.Filtro("@PIN_IdJato", pIdJato));
        }
    }
}
