-- Rows the app's tests read; loaded before each test run.
DELETE FROM TBL_IMAGES_HOME; DELETE FROM TBL_LEGALES; DELETE FROM TBL_PREGUNTAS_FRECUENTES; DELETE FROM TBL_PROMOCIONES_DEL_MES;
DELETE FROM TBL_VENTAJAS_BENEFICIOS; DELETE FROM Tbl_Sucursales; DELETE FROM TBL_VACANTES; DELETE FROM BIC_Vigentes;
DELETE FROM TBL_MARCAS; DELETE FROM TBL_MARCAS_SITIO; DELETE FROM TBL_MODELOS; DELETE FROM TBL_VEHICULOS; DELETE FROM TBL_VEHICULOS_SITIO;
DELETE FROM TBL_CATEGMOSTRARGRAL; DELETE FROM TBL_FICHATECNICA; DELETE FROM TBL_IMAGENES_VEHICULO;
INSERT INTO TBL_IMAGES_HOME (ID_IMAGE_HOME, IH_NOMBRE_IMG, STATUS) VALUES (1, 'portada.jpg', '1'), (2, 'vieja.jpg', '0');
INSERT INTO TBL_LEGALES VALUES (1, 10, 1, '1'), (2, 11, 2, '1'), (3, 12, 1, '0');
INSERT INTO TBL_PREGUNTAS_FRECUENTES VALUES (1, 20, '¿Cómo compro?', '1'), (2, 21, '¿Dónde estamos?', '0');
INSERT INTO TBL_PROMOCIONES_DEL_MES VALUES (1, 1, 'promo1.jpg', 'Descuento', '1'), (2, 2, 'promo2.jpg', 'Regalo', '1');
INSERT INTO TBL_VENTAJAS_BENEFICIOS VALUES (1, '1', '30', '1'), (2, '2', '31', '1');
INSERT INTO Tbl_Sucursales VALUES
  (1, 'Centro', 'Reforma 1', 'Cuauhtémoc', 'Centro', '06000', 'CDMX', '5550001', '', '', '1', 'A', '1', '1'),
  (2, 'Norte', 'Av. Norte 2', 'Monterrey', 'Norte', '64000', 'Nuevo León', '8180002', '', '', '1', 'B', '2', '1'),
  (3, 'Sur', 'Sur 3', 'Coyoacán', 'Sur', '04000', 'CDMX', '5550003', '', '', '0', 'A', '1', '0');
INSERT INTO TBL_VACANTES VALUES (1, 'Vendedor', 'Enero 2025', 'Venta de autos', 'Licencia'), (2, 'Gerente', 'Febrero 2025', 'Dirige la agencia', 'Experiencia');
INSERT INTO BIC_Vigentes VALUES (1, 'A', 'Uno', 'T', 20.50), (2, 'A', 'Dos', 'T', 10.25), (3, 'B', 'Tres', 'F', 1.00), (4, 'B', 'Cuatro', 'T', 5.00);
INSERT INTO TBL_MARCAS VALUES (1, 'Nissan'), (2, 'Kia'), (3, 'Otra');
INSERT INTO TBL_MARCAS_SITIO VALUES (2, 1), (2, 2), (1, 3);
INSERT INTO TBL_MODELOS VALUES (10, 1, 'Versa', 'versa.png'), (11, 1, 'March', 'march.png'), (20, 2, 'Rio', 'rio.png'), (30, 3, 'X', 'x.png');
INSERT INTO TBL_VEHICULOS VALUES ('NV1', 1, 10, 100, 'Sense', 1, 299900.50, '1', '1', 'ana'), ('KR1', 2, 20, 200, 'LX', 2, 310000.00, '0', '1', 'luis');
INSERT INTO TBL_VEHICULOS_SITIO VALUES (2, 'NV1', 'N', '1'), (1, 'KR1', 'S', '1');
INSERT INTO TBL_CATEGMOSTRARGRAL VALUES (1, 5, 'Motor', '1'), (2, 6, 'Seguridad', '1'), (3, 5, 'Oculta', '0');
INSERT INTO TBL_FICHATECNICA VALUES (1, 10, 100, 5, 'Cilindros', '4', '1'), (1, 10, 100, 6, 'Bolsas de aire', '6', '1'), (2, 20, 200, 5, 'Cilindros', '4', '1');
INSERT INTO TBL_IMAGENES_VEHICULO (IdJato, Marca, Modelo, Anio, NumPue, Body, DrivenWheels, CabType, UrlImagen) VALUES
  ('J1', 'Nissan', 'Versa', '2024', '4', 'SE', 'F', '', 'https://img/versa1.jpg'),
  ('J1', 'Nissan', 'Versa', '2024', '4', 'SE', 'F', '', 'https://img/versa2.jpg'),
  ('J2', 'Kia', 'Rio', '2024', '5', 'HA', 'F', '', 'https://img/rio1.jpg');
