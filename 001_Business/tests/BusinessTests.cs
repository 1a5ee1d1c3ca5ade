/*
 * Exercises the Business classes against a live database. Each test stores rows, either through a
 * Business insert or through direct SQL via BaseDatos, then reads them back through Business and
 * checks both the mapping and the filtering. Values come from BaseDatos.Unico, so rows from
 * earlier runs never match the Single lookups. No test deletes its rows, so the checks search for
 * their own unique values instead of counting whole lists. The applicant test moves the
 * process-wide working directory and restores it in finally.
 */
using System;
using System.IO;
using System.Linq;
using Business.Autos;
using Business.Casa;
using Business.General;
using Entidad.Autos;
using Entidad.General;
using Xunit;

namespace Business.Tests
{
    public class BusinessTests
    {
        /// <summary>
        /// Adds a promotion, then expects the listing to prefix both image names with the full
        /// promotion image URL, stamp today's date and a six-character time, and leave the row out
        /// of the status-0 list.
        /// </summary>
        [Fact]
        public void PromocionAgregadaVuelveConUrlCompleta()
        {
            var negocio = new BusinessTBL_PROMOCIONES_DEL_MES();
            var img = BaseDatos.Unico("promo") + ".jpg";
            Assert.Equal("1", negocio.SP_SET_INSERT_TBL_PROMOCIONES_DEL_MES(new ParametrosTBL_PROMOCIONES_DEL_MESEntidad
            { IdCatDet = 3, NombreImg = img, NombreImgCont = "cont_" + img, Tooltip = "Promo", Sts = 1, UsuReg = "prueba" }));

            // Single also fails on duplicates, so the unique image name must match exactly one
            // active promotion.
            var promo = negocio.SP_GET_TBL_PROMOCIONES_DEL_MES(new ParametrosTBL_PROMOCIONES_DEL_MESEntidad { Sts = 1 })
                .Single(p => p.NombreImg == "http://203.0.113.10/Evtato/Images/promocion/" + img);
            Assert.Equal("http://203.0.113.10/Evtato/Images/promocion/cont_" + img, promo.NombreImgCont);
            // FecReg is compared with today's date as year, month and day digits, so the listing
            // must return it in that form.
            Assert.Equal(DateTime.Now.ToString("yyyyMMdd"), promo.FecReg);
            Assert.Equal(6, promo.HorReg.Length);
            Assert.DoesNotContain(negocio.SP_GET_TBL_PROMOCIONES_DEL_MES(new ParametrosTBL_PROMOCIONES_DEL_MESEntidad { Sts = 0 }),
                p => p.IdPromo == promo.IdPromo);
        }

        [Fact]
        public void BeneficioAgregadoSeLista()
        {
            var negocio = new BusinessTBL_VENTAJAS_BENEFICIOS();
            // ID_FICHA_HISTORICA is an int, so a random value from 100000 up to int.MaxValue,
            // exclusive, identifies this row instead of a Unico string.
            var ficha = new Random().Next(100000, int.MaxValue);
            Assert.Equal("1", negocio.SP_SET_INSERT_TBL_VENTAJAS_BENEFICIOS(new SalidaParametrosTBL_VENTAJAS_BENEFICIOSEntidad
            { ID_TIPPRO = 2, ID_FICHA_HISTORICA = ficha, STATUS = 1, USUREG = "prueba" }));

            var beneficio = negocio.ListaTBL_VENTAJAS_BENEFICIOS(new ParametrosTBL_VENTAJAS_BENEFICIOSEntidad { STATUS = 1 })
                .Single(b => b.ID_FICHA_HISTORICA == ficha);
            Assert.Equal(2, beneficio.ID_TIPPRO);
            Assert.Equal("prueba", beneficio.USUREG);
        }

        /// <summary>
        /// Inserts one brand with status 1 and one with status 0 directly, then expects the
        /// status-1 listing to return the first under its id and never the second.
        /// </summary>
        [Fact]
        public void MarcasDelSitioSoloLasDelStatus()
        {
            var activa = BaseDatos.Unico("Marca");
            var inactiva = BaseDatos.Unico("Marca");
            var id = BaseDatos.Inserta("INSERT INTO MarcasSitio (DescMarcaLocal, Status) VALUES (@p0, 1)", activa);
            BaseDatos.Inserta("INSERT INTO MarcasSitio (DescMarcaLocal, Status) VALUES (@p0, 0)", inactiva);

            var marcas = new BusinessMarcasSitio().SP_GET_MarcasSitio(new ParametrosMarcasSitioEntidad { Status = 1 });
            // The DescMarcaLocal column arrives in DesMarcLocal, so the listing's mapping renames
            // it.
            Assert.Equal(activa, marcas.Single(m => m.IdMarca == id).DesMarcLocal);
            Assert.DoesNotContain(marcas, m => m.DesMarcLocal == inactiva);
        }

        /// <summary>
        /// Target type for the generic query: properties named like the selected columns are
        /// filled, while SinColumna has no column.
        /// </summary>
        public class MarcaBic
        {
            public int IdMarca { get; set; }
            public string DescMarcaLocal { get; set; }
            public string SinColumna { get; set; } = "sin cambio";
        }

        [Fact]
        public void ConsultaMapeadaAlTipoDelLlamador()
        {
            var desc = BaseDatos.Unico("Bic");
            var id = BaseDatos.Inserta("INSERT INTO MarcasSitio (DescMarcaLocal, Status) VALUES (@p0, 1)", desc);

            // The id is joined into the SQL text, and the query runs exactly as written.
            var fila = new BusinessBic().F_DsBic_Grupo<MarcaBic>("SELECT IdMarca, DescMarcaLocal FROM MarcasSitio WHERE IdMarca = " + id).Single();
            Assert.Equal(id, fila.IdMarca);
            Assert.Equal(desc, fila.DescMarcaLocal);
            // A property with no matching column keeps its initializer value.
            Assert.Equal("sin cambio", fila.SinColumna);
        }

        /// <summary>
        /// Expects the CV bytes to be written to the files folder and the applicant row to be
        /// stored. A CV name that climbs out of the folder must throw before either happens.
        /// </summary>
        [Fact]
        public void ProspectoGuardaElCvYLuegoLaFila()
        {
            var anterior = Directory.GetCurrentDirectory();
            var temporal = Path.Combine(Path.GetTempPath(), BaseDatos.Unico("prospecto"));
            Directory.CreateDirectory(temporal);
            try
            {
                // Where the fixed folder path is not rooted, GetFullPath resolves it inside this
                // fresh temporary folder, which the finally block removes.
                Directory.SetCurrentDirectory(temporal);
                var carpeta = Path.GetFullPath("C:\\Inetpub\\wwwroot\\Evtato\\EvtatoNewVersion\\files\\");
                Directory.CreateDirectory(carpeta);
                var negocio = new BusinessProspecto();
                var cv = BaseDatos.Unico("cv") + ".pdf";
                var bytes = new byte[] { 37, 80, 68, 70 };

                Assert.Equal("1", negocio.F_SET_INSERT_Prospecto(new ProspectoEntidad
                { pArchivo = bytes, CV = cv, idvacante = "5", Nombre = "Ana", Correo = "ana@correo.mx", Telefono = "5512345678" }));
                // The file must hold exactly the given bytes under the CV name, and exactly one
                // matching row must exist.
                Assert.Equal(bytes, File.ReadAllBytes(Path.Combine(carpeta, cv)));
                Assert.Equal(1, BaseDatos.Cuenta("SELECT COUNT(*) FROM Prospecto WHERE CV = @p0 AND Nombre = 'Ana'", cv));

                var nombre = BaseDatos.Unico("Fuera");
                // A CV name with "../" must raise ArgumentException.
                Assert.Throws<ArgumentException>(() => negocio.F_SET_INSERT_Prospecto(new ProspectoEntidad
                { pArchivo = bytes, CV = "../cv.pdf", idvacante = "5", Nombre = nombre }));
                // The rejected applicant must leave no row and no file where the relative name
                // would resolve from the folder.
                Assert.Equal(0, BaseDatos.Cuenta("SELECT COUNT(*) FROM Prospecto WHERE Nombre = @p0", nombre));
                Assert.False(File.Exists(Path.Combine(temporal, "cv.pdf")));
            }
            finally
            {
                // Restores the process-wide directory before deleting the folder that is still
                // current.
                Directory.SetCurrentDirectory(anterior);
                Directory.Delete(temporal, true);
            }
        }

        /// <summary>
        /// Inserts an image, finds it by its unique name, renames it, then deactivates it. Each
        /// update returns the changed row, read from Rows[0].
        /// </summary>
        [Fact]
        public void ImagenesDelHomeAgregarCambiarYDesactivar()
        {
            var negocio = new BusinessTBL_IMAGES_HOME();
            var img = BaseDatos.Unico("home") + ".png";
            Assert.Equal("1", negocio.SP_SET_INSERT_TBL_IMAGES_HOME(new ParametrosTBL_IMAGES_HOMEEntidad { IH_NOMBRE_IMG = img, STATUS = 1, USUREG = "prueba" }));
            var activas = new ParametrosTBL_IMAGES_HOMEEntidad { STATUS = 1 };
            var imagen = negocio.SP_GET_TBL_IMAGES_HOME(activas).Single(i => i.IH_NOMBRE_IMG == img);

            var nueva = BaseDatos.Unico("home") + ".png";
            var cambiada = negocio.SP_SET_UPDATE_TBL_IMAGES_HOME(new ParametrosTBL_IMAGES_HOMEEntidad { ID_IMAGE_HOME = imagen.ID_IMAGE_HOME, IH_NOMBRE_IMG = nueva, USUREG = "editor" });
            Assert.Equal(nueva, cambiada.Rows[0]["IH_NOMBRE_IMG"]);
            Assert.Equal("editor", cambiada.Rows[0]["USUREG"]);

            var desactivada = negocio.SP_SET_UPDATE_TBL_IMAGES_HOME_STS(new ParametrosTBL_IMAGES_HOMEEntidad { ID_IMAGE_HOME = imagen.ID_IMAGE_HOME, STATUS = 0 });
            // Convert.ToInt32 lets the check hold whatever numeric type the STATUS column comes
            // back as.
            Assert.Equal(0, Convert.ToInt32(desactivada.Rows[0]["STATUS"]));
            // Reuses the status-1 filter to show that deactivation drops the image from the active
            // list.
            Assert.DoesNotContain(negocio.SP_GET_TBL_IMAGES_HOME(activas), i => i.ID_IMAGE_HOME == imagen.ID_IMAGE_HOME);
        }

        [Fact]
        public void LegalesConLaDescripcionDelProducto()
        {
            var desc = BaseDatos.Unico("Producto");
            // The catalog row comes first, so the note can point its ID_TIPO_PRODUCTO at it and
            // the listing can carry its CD_DESCRIPCION.
            var producto = BaseDatos.Inserta("INSERT INTO TBL_CATALOGO_DET (CD_DESCRIPCION) VALUES (@p0)", desc);
            var legal = BaseDatos.Inserta("INSERT INTO TBL_LEGALES (ID_FICHA_HISTORICA, ID_TIPO_PRODUCTO, STATUS, USUREG, FECHAREG, HORAREG) VALUES (7, @p0, 1, 'prueba', '20240102', '101500')", producto);

            // ID_LEGAL is a string on the entity, so the inserted int id is compared through
            // ToString.
            var nota = new BusinessTBL_LEGALES().SP_GET_TBL_LEGALES(new TBL_LEGALESEntidad { STATUS = "1" }).Single(l => l.ID_LEGAL == legal.ToString());
            Assert.Equal(producto, nota.ID_TIPO_PRODUCTO);
            Assert.Equal(desc, nota.CD_DESCRIPCION);
        }

        [Fact]
        public void PreguntasFrecuentes()
        {
            var pregunta = BaseDatos.Unico("¿Pregunta?");
            var id = BaseDatos.Inserta("INSERT INTO TBL_PREGUNTAS_FRECUENTES (ID_FICHA_HISTORICA, PREGUNTA, STATUS) VALUES (9, @p0, 1)", pregunta);

            var preguntas = new BusinessTBL_PREGUNTAS_FRECUENTES().SP_GET_TBL_PREGUNTAS_FRECUENTES(new TBL_PREGUNTAS_FRECUENTESEntidad { STATUS = "1" });
            // ID_PREG_FREC is a string, so the inserted id is compared as text.
            Assert.Equal(pregunta, preguntas.Single(p => p.ID_PREG_FREC == id.ToString()).PREGUNTA);
        }

        /// <summary>
        /// Creates two states and two zones, an active branch in the first zone and an inactive one
        /// in the second, both in the first state. States must include only the one with branches,
        /// and zones only the one with an active branch.
        /// </summary>
        [Fact]
        public void SucursalesEstadosYZonasConSucursal()
        {
            var conSucursal = BaseDatos.Inserta("INSERT INTO Tbl_Estados (E_NOMBRE) VALUES (@p0)", BaseDatos.Unico("Edo"));
            var sinSucursal = BaseDatos.Inserta("INSERT INTO Tbl_Estados (E_NOMBRE) VALUES (@p0)", BaseDatos.Unico("Edo"));
            var zonaActiva = BaseDatos.Inserta("INSERT INTO Tbl_Zonas (Z_NOMBRE) VALUES (@p0)", BaseDatos.Unico("Zona"));
            var zonaInactiva = BaseDatos.Inserta("INSERT INTO Tbl_Zonas (Z_NOMBRE) VALUES (@p0)", BaseDatos.Unico("Zona"));
            var nombre = BaseDatos.Unico("Suc");
            var activa = BaseDatos.Inserta("INSERT INTO Tbl_Sucursales (Nom_suc, Zona_suc, Edo_suc, Status, Cve_Suc) VALUES (@p0, @p1, @p2, 1, 'S01')", nombre, zonaActiva, conSucursal);
            BaseDatos.Inserta("INSERT INTO Tbl_Sucursales (Nom_suc, Zona_suc, Edo_suc, Status) VALUES ('Cerrada', @p0, @p1, 0)", zonaInactiva, conSucursal);

            var negocio = new BusinessTbl_Sucursales();
            // Status is a string on the entity, so "1" selects active branches.
            var sucursal = negocio.SP_GET_Tbl_Sucursales(new ParametrosTbl_SucursalesEntidad { Status = "1" }).Single(s => s.IdSsuc == activa);
            Assert.Equal(nombre, sucursal.Nom_suc);
            Assert.Equal("S01", sucursal.CveSuc);

            var estados = negocio.F_GET_Tbl_SucursalesEdos();
            Assert.Contains(estados, e => e.ID_ESTADO == conSucursal);
            Assert.DoesNotContain(estados, e => e.ID_ESTADO == sinSucursal);

            var zonas = negocio.F_GET_Tbl_ZONAS_Sucursales_Actuales();
            // ID_ZONA is a string, while ID_ESTADO above is an int.
            Assert.Contains(zonas, z => z.ID_ZONA == zonaActiva.ToString());
            Assert.DoesNotContain(zonas, z => z.ID_ZONA == zonaInactiva.ToString());
        }

        [Fact]
        public void VacantesAbiertasYDetalle()
        {
            // One insert text serves both postings; @p0 sets Sts, 1 for open and 0 for closed, and
            // @p1 sets the job title.
            const string alta = "INSERT INTO Vacantes (idempresa, Sts, FechaReg, Puesto, DescPuesto, ZonaTrabajo) VALUES (6, @p0, '20240301', @p1, 'Atiende clientes', 'Centro')";
            var puesto = BaseDatos.Unico("Cajero");
            var abierta = BaseDatos.Inserta(alta, 1, puesto);
            var cerrada = BaseDatos.Inserta(alta, 0, BaseDatos.Unico("Cajero"));

            var negocio = new BusinessVacantes();
            // Periodos must list the open posting and leave out the closed one.
            var vacantes = negocio.Periodos();
            Assert.Equal(puesto, vacantes.Single(v => v.idvacante == abierta.ToString()).Puesto);
            Assert.DoesNotContain(vacantes, v => v.idvacante == cerrada.ToString());

            var detalle = negocio.Obtener_DetalleVacante(new VacantesDetalleEntidad { idvacante = abierta.ToString() }).Single();
            Assert.Equal("Atiende clientes", detalle.DescPuesto);
            // An id carrying extra SQL text must return no detail rows rather than every posting.
            Assert.Empty(negocio.Obtener_DetalleVacante(new VacantesDetalleEntidad { idvacante = "5 or 1=1" }));
        }
    }
}
