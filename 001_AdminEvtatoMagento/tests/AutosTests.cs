/*
 * Integration tests for the vehicle controllers. Each test builds a controller, calls it with text
 * arguments and checks the rows from the prepared data. Many cases pass "T" for unused filters.
 * Some check that an over-long argument comes back as a single entry whose error text names the
 * parameter, not as an exception.
 */
using System.Linq;
using AdminEvtatoMagento.Controllers.Autos;
using AdminEvtatoMagento.Controllers.Landing_Page;
using Xunit;

namespace AdminEvtatoMagento.Tests
{
    // Needs MariaDB and stubs/sqlserver started by scripts/servicios.sh, with datos.sql loaded.
    public class AutosTests
    {
        /// <summary>
        /// Forty '9' characters, long enough that the procedure call fails on it; the error tests
        /// rely on this.
        /// </summary>
        private static readonly string Largo = new string('9', 40);

        [Fact]
        public void MarcasSitio_LasMarcasQueVendeElSitio()
        {
            var filas = new MarcasSitioController().SP_GET_MarcaSitio("2");
            // Both the brand order and Kia's IdMarca of 2 come from the loaded data.
            Assert.Equal(new[] { "Kia", "Nissan" }, filas.Select(f => f.DesMarcLocal));
            Assert.Equal(2, filas[0].IdMarca);
        }

        [Fact]
        public void MarcasSitio_UnErrorLlegaComoEntradaError()
        {
            // The error entry is the only one returned, and its description names PIN_Sitio.
            Assert.Contains("PIN_Sitio", Assert.Single(new MarcasSitioController().SP_GET_MarcaSitio(Largo)).Error.Descripcion);
        }

        [Fact]
        public void Sitmar_ModelosDeLaMarcaConSuImagen()
        {
            var filas = new VehiculosPaisanoController().F_GET_VEHICULOS_SITMAR("1", "2", "https://fotos/");
            Assert.Equal(new[] { "March", "Versa" }, filas.Select(f => f.DescModelo));
            Assert.Equal("https://fotos/march.png", filas[0].UrlImagen);
            // Brand 3 has no models on site 2, so the list is empty rather than an error.
            Assert.Empty(new VehiculosPaisanoController().F_GET_VEHICULOS_SITMAR("3", "2", ""));
        }

        [Fact]
        public void Vehiculos05_FiltraPorSitio()
        {
            var c = new VehiculosPaisanoController();
            // All filters "T" except site 2 leaves only NV1; all nulls behave like all "T" and
            // return both rows.
            Assert.Equal("NV1", Assert.Single(c.SP_GET_VEHICULOS_05("T", "T", "T", "T", "T", "2")).CveEvtato);
            Assert.Equal(2, c.SP_GET_VEHICULOS_05(null, null, null, null, null, null).Count);
        }

        [Fact]
        public void Vehiculos05I_TraeLaImagenYReportaErroresEnError()
        {
            var c = new VehiculosPaisanoController();
            Assert.Equal("rio.png", Assert.Single(c.SP_GET_VEHICULOS_05_I("2", "T", "T", "T", "T", "T")).UrlImagen);
            var error = Assert.Single(c.SP_GET_VEHICULOS_05_I(Largo, "T", "T", "T", "T", "T"));
            Assert.Contains("PIN_IdMarca", error.Error.Descripcion);
        }

        [Fact]
        public void VehiculosPaisano_FiltraPorActivoYUsuario()
        {
            // Only the active flag "1" and the user "ana" narrow the search, leaving the single
            // Versa row, whose decimal price keeps its cents.
            var fila = Assert.Single(new VehiculosPaisanoController().F_GET_VEHICULOS_PAISANO("T", "T", "T", "T", "T", "T", "1", "T", "ana"));
            Assert.Equal("Versa", fila.DescModelo);
            Assert.Equal(299900.50m, fila.Precio);
        }

        [Fact]
        public void UrlImagenes_LasDireccionesDelVehiculo()
        {
            var c = new VehiculosPaisanoController();
            // Seven vehicle attributes pick out two image addresses, returned in this order.
            Assert.Equal(new[] { "https://img/versa1.jpg", "https://img/versa2.jpg" }, c.F_UrlImagenes("Nissan", "Versa", "2024", "4", "SE", "F", "T"));
            // Three Largo values make a 120-character brand; the error text arrives as the first
            // array element and names PIN_Marca.
            var error = c.F_UrlImagenes(Largo + Largo + Largo, "T", "T", "T", "T", "T", "T");
            Assert.Contains("PIN_Marca", error[0]);
        }

        [Fact]
        public void Vehiculos10_ElVehiculoDeUnaClave()
        {
            var fila = Assert.Single(new VehiculosPaisanoController().SP_GET_VEHICULOS_10("KR1"));
            Assert.Equal(200, fila.IdVersion);
            Assert.Equal("LX", fila.DescVersion);
        }

        [Fact]
        public void ListadoImagenes_LasImagenesDelJatoOElErrorEnSusCampos()
        {
            var c = new VehiculosPaisanoController();
            Assert.Equal(new[] { "https://img/rio1.jpg" }, c.F_ListadoImagenes("J2").Select(i => i.UrlImagen));
            // On failure, the error text is put in the Descripcion field of a single image entry.
            Assert.Contains("PIN_IdJato", Assert.Single(c.F_ListadoImagenes(Largo)).Descripcion);
        }

        [Fact]
        public void VehiculosSitio_PorTipoDePublicacion()
        {
            // Site 1, publication type S and status 1 give the one Rio vehicle with key KR1.
            var fila = Assert.Single(new VehiculosSitioController().SP_GET_VehiculosSitioTipPub("1", "S", "1"));
            Assert.Equal("KR1", fila.CveEvtato);
            Assert.Equal("Rio", fila.DescModelo);
        }

        [Fact]
        public void Vehiculosx_CategoriasYFichaTecnica()
        {
            var c = new VehiculosxController();
            Assert.Equal(new[] { "Motor" }, c.sw_GET_TBL_CATEGMOSTRARGRAL("T", "5", "1").Select(f => f.CMG_DESCRIPCION));
            var ficha = c.sw_GET_FICHATECNICA("1", "10", "100", "T", "1");
            Assert.Equal(new[] { "Cilindros", "Bolsas de aire" }, ficha.Select(f => f.Especificacion));
        }

        [Fact]
        public void LandingPage_CadaMarcaConSusModelos()
        {
            var marcas = new LandingPageController().GetMarcas();
            // Models are grouped under their brand: Kia holds Rio, Nissan holds March and Versa,
            // and each Nissan model carries the brand name.
            Assert.Equal(new[] { "Kia", "Nissan" }, marcas.Select(m => m.DesMarcLocal));
            Assert.Equal(new[] { "Rio" }, marcas[0].Modelos.Select(m => m.DescModelo));
            Assert.Equal(new[] { "March", "Versa" }, marcas[1].Modelos.Select(m => m.DescModelo));
            Assert.All(marcas[1].Modelos, m => Assert.Equal("Nissan", m.Marca));
        }
    }
}
