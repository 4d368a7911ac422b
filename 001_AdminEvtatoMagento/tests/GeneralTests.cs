/*
 * Integration tests for the general and BIC controllers against the loaded data. Reads are checked
 * with "T" or null in the unused filters. Inserts are checked by passing the returned ID back as
 * the read's ID filter. Failures are checked two ways: inserts must throw an HTTP 500 whose body
 * is an ErrorEntidad, while reads return a single entry carrying the error.
 */
using System.Linq;
using System.Net;
using System.Net.Http;
using System.Web.Http;
using Entidad;
using AdminEvtatoMagento.Controllers.Casa;
using AdminEvtatoMagento.Controllers.General;
using Newtonsoft.Json.Linq;
using Xunit;

namespace AdminEvtatoMagento.Tests
{
    // Needs MariaDB and stubs/sqlserver started by scripts/servicios.sh, with datos.sql loaded.
    public class GeneralTests
    {
        [Fact]
        public void Prospecto_SeGuardaYDevuelveSuId()
        {
            var c = new ProspectoController();
            var primero = c.F_SET_INSERT_Prospecto(JObject.Parse("{\"Nombre\":\"Ana\",\"Correo\":\"ana@correo.mx\",\"Telefono\":\"5550000\"}"));
            // The second body leaves out Correo and Telefono, and the insert still succeeds.
            var segundo = c.F_SET_INSERT_Prospecto(JObject.Parse("{\"Nombre\":\"Luis\"}"));
            Assert.Null(primero.Error);
            Assert.True(primero.IdProspecto > 0);
            // IDs are consecutive, so the second insert gets the first one's ID plus one.
            Assert.Equal(primero.IdProspecto + 1, segundo.IdProspecto);
        }

        [Fact]
        public void ImagesHome_FiltraPorStatusYTodoConT()
        {
            var c = new TBL_IMAGES_HOMEController();
            // Status 1 alone leaves portada.jpg. All nulls act like all "T" and return at least
            // the two loaded images, since other tests insert more.
            Assert.Equal(new[] { "portada.jpg" }, c.SP_GET_TBL_IMAGES_HOME("T", "T", "1").Select(i => i.IH_NOMBRE_IMG));
            Assert.True(c.SP_GET_TBL_IMAGES_HOME(null, null, null).Count >= 2);
        }

        [Fact]
        public void ImagesHome_ElInsertDevuelveElIdYElGetLoEncuentra()
        {
            var c = new TBL_IMAGES_HOMEController();
            // The insert returns the new ID as text, which goes straight back in as the ID filter.
            string id = c.INSERT_TBL_IMAGES_HOME(JObject.Parse("{\"IH_NOMBRE_IMG\":\"nueva.jpg\",\"STATUS\":\"1\"}"));
            var fila = Assert.Single(c.SP_GET_TBL_IMAGES_HOME(id, "T", "T"));
            Assert.Equal("nueva.jpg", fila.IH_NOMBRE_IMG);
            // The text ID parses to the int ID_IMAGE_HOME of the row read back.
            Assert.Equal(int.Parse(id), fila.ID_IMAGE_HOME);
        }

        [Fact]
        public void Inserts_UnFalloLlegaComoError500ConElMensaje()
        {
            // Request and Configuration are set so the controllers have a request to build the
            // error response from.
            var imagenes = new TBL_IMAGES_HOMEController { Request = new HttpRequestMessage(), Configuration = new HttpConfiguration() };
            var promociones = new TBL_PROMOCIONES_DEL_MESController { Request = new HttpRequestMessage(), Configuration = new HttpConfiguration() };
            var fallos = new[]
            {
                Assert.Throws<HttpResponseException>(() => imagenes.INSERT_TBL_IMAGES_HOME(JObject.Parse("{\"STATUS\":\"1\"}"))),
                Assert.Throws<HttpResponseException>(() => promociones.INSERT_TBL_PROMOCIONES_DEL_MES(JObject.Parse("{\"NombreImg\":\"x.jpg\"}")))
            };
            Assert.All(fallos, f => Assert.Equal(HttpStatusCode.InternalServerError, f.Response.StatusCode));
            // The response content is an ObjectContent whose value is the ErrorEntidad; its
            // Descripcion carries the database message.
            var mensajes = fallos.Select(f => ((ErrorEntidad)((ObjectContent)f.Response.Content).Value).Descripcion).ToArray();
            Assert.Contains("IH_NOMBRE_IMG", mensajes[0]);
            Assert.Contains("IdCatDet", mensajes[1]);
        }

        [Fact]
        public void Legales_FiltraPorTipoDeProducto()
        {
            // Product type 1 gives legal texts 1 and 3, the first on history sheet 10.
            var filas = new TBL_LEGALESController().F_GET_TBL_LEGALES("T", "T", 1, "T");
            Assert.Equal(new[] { "1", "3" }, filas.Select(f => f.ID_LEGAL));
            Assert.Equal("10", filas[0].ID_FICHA_HISTORICA);
        }

        [Fact]
        public void Legales_UnErrorDelProcedimientoLlegaComoEntradaError()
        {
            // A 30-character ID makes the procedure fail, and the database's "Data too long"
            // message comes back in the single entry's Error.
            var fila = Assert.Single(new TBL_LEGALESController().F_GET_TBL_LEGALES(new string('9', 30), "T", 1, "T"));
            Assert.Contains("Data too long", fila.Error.Descripcion);
        }

        [Fact]
        public void PreguntasFrecuentes_FiltraPorStatus()
        {
            var fila = Assert.Single(new TBL_PREGUNTAS_FRECUENTESController().F_GET_TBL_PREGUNTAS_FRECUENTES("T", "T", "T", "1"));
            Assert.Equal("¿Cómo compro?", fila.PREGUNTA);
        }

        [Fact]
        public void PromocionesDelMes_CategoriaTEsLaUno()
        {
            var c = new TBL_PROMOCIONES_DEL_MESController();
            // Unlike other filters, "T" for the category returns a single row, Descuento, while
            // category 2 returns Regalo.
            var fila = Assert.Single(c.SP_GET_TBL_PROMOCIONES_DEL_MES("T", "T", "T", "T", "T"));
            Assert.Equal("Descuento", fila.Tooltip);
            Assert.Equal("Regalo", Assert.Single(c.SP_GET_TBL_PROMOCIONES_DEL_MES("T", "2", "T", "T", "T")).Tooltip);
        }

        [Fact]
        public void PromocionesDelMes_InsertaYLaEncuentra()
        {
            var c = new TBL_PROMOCIONES_DEL_MESController();
            // The new promotion is found by its returned ID together with its category 3.
            string id = c.INSERT_TBL_PROMOCIONES_DEL_MES(JObject.Parse("{\"IdCatDet\":\"3\",\"NombreImg\":\"p3.jpg\",\"Tooltip\":\"Nueva\",\"Sts\":\"1\"}"));
            Assert.Equal("Nueva", Assert.Single(c.SP_GET_TBL_PROMOCIONES_DEL_MES(id, "3", "T", "T", "T")).Tooltip);
        }

        [Fact]
        public void VentajasBeneficios_ConsultaEInserta()
        {
            var c = new TBL_VENTAJAS_BENEFICIOSController();
            // Type 2 has one row, on history sheet 31.
            Assert.Equal("31", Assert.Single(c.SP_GET_TBL_VENTAJAS_BENEFICIOS("T", "2", "T", "T")).ID_FICHA_HISTORICA);
            string id = c.INSERT_TBL_VENTAJAS_BENEFICIOS(JObject.Parse("{\"ID_TIPPRO\":\"9\",\"ID_FICHA_HISTORICA\":\"32\",\"STATUS\":\"1\"}"));
            Assert.Equal(int.Parse(id), Assert.Single(c.SP_GET_TBL_VENTAJAS_BENEFICIOS(id, "T", "T", "T")).ID_VENBEN);
        }

        [Fact]
        public void Sucursales_CatorceFiltros()
        {
            var c = new Tbl_SucursalesController();
            // State CDMX and branch type A give Centro and Sur; argument positions follow the
            // fourteen filters' order.
            var filas = c.F_GET_Tbl_Sucursales("T", "T", "T", "T", "T", "T", "CDMX", "T", "T", "T", "T", "A", "T", "T");
            Assert.Equal(new[] { "Centro", "Sur" }, filas.Select(f => f.Nom_suc));
            // Only the zone is set; the other thirteen nulls match everything and leave the Norte
            // branch.
            Assert.Equal("Norte", Assert.Single(c.F_GET_Tbl_Sucursales(null, null, null, null, "Norte", null, null, null, null, null, null, null, null, null)).Nom_suc);
        }

        [Fact]
        public void Sucursales_EstadosYZonasActuales()
        {
            var c = new Tbl_SucursalesController();
            // Each list comes from its own column: states from Edo_suc, zones from Zona_suc.
            Assert.Equal(new[] { "CDMX", "Nuevo León" }, c.F_GET_Tbl_SucursalesEdos().Select(e => e.Edo_suc));
            Assert.Equal(new[] { "Centro", "Norte" }, c.F_GET_Tbl_ZONAS_Sucursales_Actuales().Select(z => z.Zona_suc));
        }

        [Fact]
        public void Vacantes_ListaYDetalle()
        {
            var c = new VacantesController();
            Assert.Equal(new[] { "Vendedor", "Gerente" }, c.Obtener_Vacantes().Select(v => v.Puesto));
            var detalle = Assert.Single(c.Obtener_DetalleVacante(2));
            Assert.Equal("Dirige la agencia", detalle.Descripcion);
        }

        [Fact]
        public void Bic_DaLosVigentesDelGrupoEnOrden()
        {
            var filas = new BICController().F_DsBic_Grupo("A");
            // Group A's current rows come back as Dos then Uno, the first with ON_IMPPES 10.25.
            Assert.Equal(new[] { "Dos", "Uno" }, filas.Select(f => f.DESCRIPCION));
            Assert.Equal(10.25m, filas[0].ON_IMPPES);
            Assert.Equal("Cuatro", Assert.Single(new BICController().F_DsBic_Grupo("B")).DESCRIPCION);
        }
    }
}
