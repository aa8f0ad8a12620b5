-- Customer quotes, delivery notes, invoices, receipts and the stock card (kardex). A document's
-- number is the next one of its kind, since its queries find it by number alone.
-- A quote or note is stored all or nothing: a refused line rolls it back, and the error reaches the caller (invoices and
-- receipts get this from the transaction that their caller opens).
CREATE TABLE PROFORMA (
  NroSerie VARCHAR(4) NOT NULL, NroProforma VARCHAR(8) NOT NULL, IdCliente INT, IdEmpleado INT, FormaPago VARCHAR(50), FechaEmision DATE,
  FechaVenc DATE, Destino VARCHAR(200), IdEjecutivo INT, IdRevisado INT, TipoMoneda INT, ValorMoneda DECIMAL(10,4), Total DECIMAL(12,2),
  Estado INT NOT NULL DEFAULT 1, PRIMARY KEY (NroProforma));
CREATE TABLE PROFORMA_DETALLE (
  Item INT AUTO_INCREMENT PRIMARY KEY, NroProforma VARCHAR(8) NOT NULL, IdArticulo INT NOT NULL, Cantidad DOUBLE NOT NULL,
  Precio DECIMAL(12,2) NOT NULL, Importe DECIMAL(12,2) NOT NULL);
CREATE TABLE GUIA_REMISION (
  NroSerie VARCHAR(4) NOT NULL, NroGuia VARCHAR(6) NOT NULL, IdCliente INT, FechaEmision DATE, FechaTraslado DATE, PuntoPartida VARCHAR(200),
  PuntoLlegada VARCHAR(200), IdEmpleado INT, Estado INT NOT NULL DEFAULT 1, PRIMARY KEY (NroGuia));
CREATE TABLE GUIA_REMISION_DETALLE (
  Item INT AUTO_INCREMENT PRIMARY KEY, NroGuia VARCHAR(6) NOT NULL, IdArticulo INT NOT NULL, Cantidad DOUBLE NOT NULL);
CREATE TABLE FACTURA (
  NroSerie VARCHAR(4) NOT NULL, NroFactura VARCHAR(6) NOT NULL, IdCliente INT, IdEmpleado INT, FechaEmision DATE, NroGuiaRemision VARCHAR(6),
  Igv DECIMAL(12,2), TipoMoneda VARCHAR(10), ValorMoneda DECIMAL(10,4), Total DECIMAL(12,2), Estado INT NOT NULL DEFAULT 1,
  PRIMARY KEY (NroFactura));
CREATE TABLE FACTURA_DETALLE (
  Item INT AUTO_INCREMENT PRIMARY KEY, NroFactura VARCHAR(6) NOT NULL, IdArticulo INT NOT NULL, Cantidad DOUBLE NOT NULL,
  Precio DECIMAL(12,2) NOT NULL, Importe DECIMAL(12,2) NOT NULL);
CREATE TABLE BOLETA (
  NroSerie VARCHAR(4) NOT NULL, NroBoleta VARCHAR(6) NOT NULL, IdCliente INT, IdEmpleado INT, FechaEmision DATE, NroGuiaRemision VARCHAR(6),
  Igv DECIMAL(12,2), TipoMoneda VARCHAR(10), ValorMoneda DECIMAL(10,4), Total DECIMAL(12,2), Estado INT NOT NULL DEFAULT 1,
  PRIMARY KEY (NroBoleta));
CREATE TABLE BOLETA_DETALLE (
  Item INT AUTO_INCREMENT PRIMARY KEY, NroBoleta VARCHAR(6) NOT NULL, IdArticulo INT NOT NULL, Cantidad DOUBLE NOT NULL,
  Precio DECIMAL(12,2) NOT NULL, Importe DECIMAL(12,2) NOT NULL);
CREATE TABLE KARDEX (
  Nro_Kardex INT AUTO_INCREMENT PRIMARY KEY, Opcion INT, Descripcion VARCHAR(200), idEmpleado INT, Documento VARCHAR(50), NroDocumento VARCHAR(20),
  Fecha DATE, DescEnt VARCHAR(200), NroOrden VARCHAR(20), MotivoS VARCHAR(200), ObservacionS VARCHAR(200), NroReq VARCHAR(20),
  IdProveedor INT, Devolucion INT NOT NULL DEFAULT 0, IdKardexOrigen INT);
CREATE TABLE KARDEX_DETALLE (
  Item INT AUTO_INCREMENT PRIMARY KEY, Nro_Kardex INT NOT NULL, OpcionDetalle INT, idArticulo INT NOT NULL, Cantidad INT NOT NULL, Saldo INT,
  precio DECIMAL(12,2), precioVenta DECIMAL(12,2), FechaVenc DATE);

-- Invoices and receipts together, for the reports.
CREATE VIEW VENTA AS
  SELECT 'FACTURA' AS Tipo, f.NroSerie, f.NroFactura AS Numero, f.IdCliente, f.IdEmpleado, f.FechaEmision, f.Total, f.Estado FROM FACTURA f
  UNION ALL
  SELECT 'BOLETA', b.NroSerie, b.NroBoleta, b.IdCliente, b.IdEmpleado, b.FechaEmision, b.Total, b.Estado FROM BOLETA b;
CREATE VIEW VENTA_DETALLE AS
  SELECT 'FACTURA' AS Tipo, fd.NroFactura AS Numero, fd.IdArticulo, fd.Cantidad, fd.Precio, fd.Importe FROM FACTURA_DETALLE fd
  UNION ALL
  SELECT 'BOLETA', bd.NroBoleta, bd.IdArticulo, bd.Cantidad, bd.Precio, bd.Importe FROM BOLETA_DETALLE bd;

DELIMITER //
-- Called with only the older header (no currency, no number asked back), the missing values are NULL.
-- The number is SET, not SELECTed INTO, which MariaDB would count as a changed row in what HelperMnt33 returns.
CREATE PROCEDURE SP_REGISTRAR_PROFORMA(NroProforma VARCHAR(8), NroSerie VARCHAR(4), IdCliente INT, IdEmpleado INT, FormaPago VARCHAR(50),
  FechaVenc DATE, Destino VARCHAR(200), IdEjecutivo INT, IdRevisado INT, TipoMoneda INT, ValorMoneda DECIMAL(10,4),
  OUT NroProf VARCHAR(8), DETALLE LONGTEXT)
BEGIN
  DECLARE EXIT HANDLER FOR SQLEXCEPTION BEGIN ROLLBACK; RESIGNAL; END;
  START TRANSACTION;
  SET NroProf = (SELECT LPAD(IFNULL(MAX(CAST(pf.NroProforma AS UNSIGNED)), 0) + 1, 8, '0') FROM PROFORMA pf);
  INSERT INTO PROFORMA (NroSerie, NroProforma, IdCliente, IdEmpleado, FormaPago, FechaEmision, FechaVenc, Destino, IdEjecutivo, IdRevisado,
    TipoMoneda, ValorMoneda, Total)
  SELECT NroSerie, NroProf, IdCliente, IdEmpleado, FormaPago, CURDATE(), FechaVenc, Destino, IdEjecutivo, IdRevisado, TipoMoneda, ValorMoneda,
    IFNULL(SUM(d.Importe), 0)
  FROM JSON_TABLE(DETALLE, '$[*]' COLUMNS (Importe DECIMAL(12,2) PATH '$[3]')) d;
  INSERT INTO PROFORMA_DETALLE (NroProforma, IdArticulo, Cantidad, Precio, Importe)
  SELECT NroProf, d.IdArticulo, d.Cantidad, d.Precio, d.Importe
  FROM JSON_TABLE(DETALLE, '$[*]' COLUMNS (IdArticulo INT PATH '$[0]', Cantidad DOUBLE PATH '$[1]', Precio DECIMAL(12,2) PATH '$[2]',
    Importe DECIMAL(12,2) PATH '$[3]')) d;
  COMMIT;
END //

-- Opcion: 1 the customer's quotes, 2 the quote NroProforma, 3 issued between FechaEmision and FechaVenc; any other number, every quote.
CREATE PROCEDURE SP_CONSULAR_PROFORMA_CLIENTE(Opcion INT, IdCliente INT, NroProforma VARCHAR(8), FechaEmision DATE, FechaVenc DATE)
SELECT pf.NroProforma, pf.NroSerie, pf.IdCliente, c.Nombre AS Cliente, pf.FechaEmision, pf.FechaVenc, pf.FormaPago, pf.Total, pf.Estado
FROM PROFORMA pf JOIN CLIENTE c ON c.Codigo = pf.IdCliente
WHERE (Opcion NOT IN (1, 2, 3) OR (Opcion = 1 AND pf.IdCliente = IdCliente) OR (Opcion = 2 AND pf.NroProforma = NroProforma)
       OR (Opcion = 3 AND pf.FechaEmision BETWEEN FechaEmision AND FechaVenc))
ORDER BY pf.NroSerie, pf.NroProforma //

CREATE PROCEDURE SP_EDITAR_PROFORMA_ESTADO(NroProforma VARCHAR(8), Estado INT)
UPDATE PROFORMA pf SET pf.Estado = Estado WHERE pf.NroProforma = NroProforma //

CREATE PROCEDURE SP_MOSTRAR_SELECCION_PROFORMA_CLIENTE(NroProforma VARCHAR(8))
SELECT pf.NroProforma, pf.NroSerie, pf.IdCliente, c.Nombre AS Cliente, c.NroDoc, c.Direccion, pf.IdEmpleado, pf.FormaPago, pf.FechaEmision,
       pf.FechaVenc, pf.Destino, pf.IdEjecutivo, pf.IdRevisado, pf.TipoMoneda, pf.ValorMoneda, pf.Total, pf.Estado
FROM PROFORMA pf JOIN CLIENTE c ON c.Codigo = pf.IdCliente WHERE pf.NroProforma = NroProforma //

CREATE PROCEDURE SP_MOSTRAR_SELECCION_DETALLE_PROFORMA_CLIENTE(NroProforma VARCHAR(8))
SELECT d.Item, d.IdArticulo, a.Codigo, a.Descripcion, d.Cantidad, d.Precio, d.Importe
FROM PROFORMA_DETALLE d LEFT JOIN ARTICULO a ON a.idArticulo = d.IdArticulo WHERE d.NroProforma = NroProforma ORDER BY d.Item //

CREATE PROCEDURE SP_REGISTRAR_GUIA_REMISION(NroSerie VARCHAR(4), IdCliente INT, FechaTraslado DATE, PuntoPartida VARCHAR(200),
  PuntoLlegada VARCHAR(200), IdEmpleado INT, OUT NroGuiaRemision VARCHAR(6), DETALLE LONGTEXT)
BEGIN
  DECLARE EXIT HANDLER FOR SQLEXCEPTION BEGIN ROLLBACK; RESIGNAL; END;
  START TRANSACTION;
  SELECT LPAD(IFNULL(MAX(CAST(g.NroGuia AS UNSIGNED)), 0) + 1, 6, '0') INTO NroGuiaRemision FROM GUIA_REMISION g;
  INSERT INTO GUIA_REMISION (NroSerie, NroGuia, IdCliente, FechaEmision, FechaTraslado, PuntoPartida, PuntoLlegada, IdEmpleado)
  VALUES (NroSerie, NroGuiaRemision, IdCliente, CURDATE(), FechaTraslado, PuntoPartida, PuntoLlegada, IdEmpleado);
  INSERT INTO GUIA_REMISION_DETALLE (NroGuia, IdArticulo, Cantidad)
  SELECT NroGuiaRemision, d.IdArticulo, d.Cantidad
  FROM JSON_TABLE(DETALLE, '$[*]' COLUMNS (IdArticulo INT PATH '$[0]', Cantidad DOUBLE PATH '$[1]')) d;
  COMMIT;
END //

-- Opcion: 1 the customer's notes, 2 the note NroGuia, 3 issued between FechaEmision and FechaTraslado; any other number, every note.
CREATE PROCEDURE SP_CONSULAR_GUIA_REMISION_CLIENTE(Opcion INT, IdCliente INT, NroGuia VARCHAR(6), FechaEmision DATE, FechaTraslado DATE)
SELECT g.NroGuia, g.NroSerie, g.IdCliente, c.Nombre AS Cliente, g.FechaEmision, g.FechaTraslado, g.PuntoPartida, g.PuntoLlegada, g.Estado
FROM GUIA_REMISION g JOIN CLIENTE c ON c.Codigo = g.IdCliente
WHERE (Opcion NOT IN (1, 2, 3) OR (Opcion = 1 AND g.IdCliente = IdCliente) OR (Opcion = 2 AND g.NroGuia = NroGuia)
       OR (Opcion = 3 AND g.FechaEmision BETWEEN FechaEmision AND FechaTraslado))
ORDER BY g.NroSerie, g.NroGuia //

CREATE PROCEDURE SP_EDITAR_GUIA_REMISION_ESTADO(NroGuia VARCHAR(6), Estado INT)
UPDATE GUIA_REMISION g SET g.Estado = Estado WHERE g.NroGuia = NroGuia //

CREATE PROCEDURE SP_MOSTRAR_SELECCION_GUIA_REMISION(NroGuia VARCHAR(6))
SELECT g.NroGuia, g.NroSerie, g.IdCliente, c.Nombre AS Cliente, c.NroDoc, g.FechaEmision, g.FechaTraslado, g.PuntoPartida, g.PuntoLlegada,
       g.IdEmpleado, g.Estado
FROM GUIA_REMISION g JOIN CLIENTE c ON c.Codigo = g.IdCliente WHERE g.NroGuia = NroGuia //

CREATE PROCEDURE SP_MOSTRAR_SELECCION_DETALLE_GUIA_REMISION(NroGuia VARCHAR(6))
SELECT d.Item, d.IdArticulo, a.Codigo, a.Descripcion, d.Cantidad
FROM GUIA_REMISION_DETALLE d LEFT JOIN ARTICULO a ON a.idArticulo = d.IdArticulo WHERE d.NroGuia = NroGuia ORDER BY d.Item //

CREATE PROCEDURE SP_REGISTRAR_FACTURA(NroSerie VARCHAR(4), IdCliente INT, IdEmpleado INT, FechaEmision DATE, NroGuiaRemision VARCHAR(6),
  Igv DECIMAL(12,2), TipoMoneda VARCHAR(10), ValorMoneda DECIMAL(10,4), Estado INT, OUT NroFactura VARCHAR(6), DETALLE LONGTEXT)
BEGIN
  SELECT LPAD(IFNULL(MAX(CAST(f.NroFactura AS UNSIGNED)), 0) + 1, 6, '0') INTO NroFactura FROM FACTURA f;
  INSERT INTO FACTURA (NroSerie, NroFactura, IdCliente, IdEmpleado, FechaEmision, NroGuiaRemision, Igv, TipoMoneda, ValorMoneda, Estado, Total)
  SELECT NroSerie, NroFactura, IdCliente, IdEmpleado, FechaEmision, NroGuiaRemision, Igv, TipoMoneda, ValorMoneda, Estado, IFNULL(SUM(d.Importe), 0)
  FROM JSON_TABLE(DETALLE, '$[*]' COLUMNS (Importe DECIMAL(12,2) PATH '$[3]')) d;
  INSERT INTO FACTURA_DETALLE (NroFactura, IdArticulo, Cantidad, Precio, Importe)
  SELECT NroFactura, d.IdArticulo, d.Cantidad, d.Precio, d.Importe
  FROM JSON_TABLE(DETALLE, '$[*]' COLUMNS (IdArticulo INT PATH '$[0]', Cantidad DOUBLE PATH '$[1]', Precio DECIMAL(12,2) PATH '$[2]',
    Importe DECIMAL(12,2) PATH '$[3]')) d;
END //

-- Opcion: 1 the invoice Codigo, 2 customer name, 3 issued between Fecha1 and Fecha2; any other number, every invoice.
CREATE PROCEDURE SP_MOSTRAR_FACTURA(Codigo VARCHAR(6), NombreCliente VARCHAR(150), Opcion INT, Fecha1 DATE, Fecha2 DATE, Estado INT)
SELECT f.NroFactura, f.NroSerie, f.IdCliente, c.Nombre AS Cliente, c.NroDoc, f.FechaEmision, f.NroGuiaRemision, f.Igv, f.TipoMoneda,
       f.ValorMoneda, f.Total, f.Estado
FROM FACTURA f JOIN CLIENTE c ON c.Codigo = f.IdCliente
WHERE f.Estado = Estado
  AND (Opcion NOT IN (1, 2, 3) OR (Opcion = 1 AND f.NroFactura = Codigo) OR (Opcion = 2 AND c.Nombre LIKE CONCAT('%', NombreCliente, '%'))
       OR (Opcion = 3 AND f.FechaEmision BETWEEN Fecha1 AND Fecha2))
ORDER BY f.NroSerie, f.NroFactura //

CREATE PROCEDURE SP_RECUPERAR_DETALLE_FACTURA(Codigo VARCHAR(6))
SELECT d.Item, d.IdArticulo, a.Codigo, a.Descripcion, d.Cantidad, d.Precio, d.Importe
FROM FACTURA_DETALLE d LEFT JOIN ARTICULO a ON a.idArticulo = d.IdArticulo WHERE d.NroFactura = Codigo ORDER BY d.Item //

-- Filtro: the series of the invoice; empty for any series.
CREATE PROCEDURE SP_ACTUALIZAR_ESTADO_FACT(Codigo VARCHAR(6), Estado INT, Filtro VARCHAR(4))
UPDATE FACTURA f SET f.Estado = Estado WHERE f.NroFactura = Codigo AND (IFNULL(Filtro, '') = '' OR f.NroSerie = Filtro) //

CREATE PROCEDURE SP_REGISTRAR_BOLETA(NroSerie VARCHAR(4), IdCliente INT, IdEmpleado INT, FechaEmision DATE, NroGuiaRemision VARCHAR(6),
  Igv DECIMAL(12,2), TipoMoneda VARCHAR(10), ValorMoneda DECIMAL(10,4), Estado INT, OUT NroBoleta VARCHAR(6), DETALLE LONGTEXT)
BEGIN
  SELECT LPAD(IFNULL(MAX(CAST(b.NroBoleta AS UNSIGNED)), 0) + 1, 6, '0') INTO NroBoleta FROM BOLETA b;
  INSERT INTO BOLETA (NroSerie, NroBoleta, IdCliente, IdEmpleado, FechaEmision, NroGuiaRemision, Igv, TipoMoneda, ValorMoneda, Estado, Total)
  SELECT NroSerie, NroBoleta, IdCliente, IdEmpleado, FechaEmision, NroGuiaRemision, Igv, TipoMoneda, ValorMoneda, Estado, IFNULL(SUM(d.Importe), 0)
  FROM JSON_TABLE(DETALLE, '$[*]' COLUMNS (Importe DECIMAL(12,2) PATH '$[3]')) d;
  INSERT INTO BOLETA_DETALLE (NroBoleta, IdArticulo, Cantidad, Precio, Importe)
  SELECT NroBoleta, d.IdArticulo, d.Cantidad, d.Precio, d.Importe
  FROM JSON_TABLE(DETALLE, '$[*]' COLUMNS (IdArticulo INT PATH '$[0]', Cantidad DOUBLE PATH '$[1]', Precio DECIMAL(12,2) PATH '$[2]',
    Importe DECIMAL(12,2) PATH '$[3]')) d;
END //

-- Opcion: 1 the receipt Codigo, 2 customer name, 3 issued between Fecha1 and Fecha2; any other number, every receipt.
CREATE PROCEDURE SP_MOSTRAR_BOLETA(Codigo VARCHAR(6), NombreCliente VARCHAR(150), Opcion INT, Fecha1 DATE, Fecha2 DATE, Estado INT)
SELECT b.NroBoleta, b.NroSerie, b.IdCliente, c.Nombre AS Cliente, c.NroDoc, b.FechaEmision, b.NroGuiaRemision, b.Igv, b.TipoMoneda,
       b.ValorMoneda, b.Total, b.Estado
FROM BOLETA b JOIN CLIENTE c ON c.Codigo = b.IdCliente
WHERE b.Estado = Estado
  AND (Opcion NOT IN (1, 2, 3) OR (Opcion = 1 AND b.NroBoleta = Codigo) OR (Opcion = 2 AND c.Nombre LIKE CONCAT('%', NombreCliente, '%'))
       OR (Opcion = 3 AND b.FechaEmision BETWEEN Fecha1 AND Fecha2))
ORDER BY b.NroSerie, b.NroBoleta //

CREATE PROCEDURE SP_RECUPERAR_DETALLE_BOLETA(Codigo VARCHAR(6))
SELECT d.Item, d.IdArticulo, a.Codigo, a.Descripcion, d.Cantidad, d.Precio, d.Importe
FROM BOLETA_DETALLE d LEFT JOIN ARTICULO a ON a.idArticulo = d.IdArticulo WHERE d.NroBoleta = Codigo ORDER BY d.Item //

-- Filtro: the series of the receipt; empty for any series.
CREATE PROCEDURE SP_ACTUALIZAR_ESTADO_BOL(Codigo VARCHAR(6), Estado INT, Filtro VARCHAR(4))
UPDATE BOLETA b SET b.Estado = Estado WHERE b.NroBoleta = Codigo AND (IFNULL(Filtro, '') = '' OR b.NroSerie = Filtro) //

-- Opcion: 1 entry, 2 exit.
CREATE PROCEDURE USP_REGISTRAR_KARDEX(Opcion INT, Descripcion VARCHAR(200), idEmpleado INT, Documento VARCHAR(50), NroDocumento VARCHAR(20),
  Fecha DATE, DescEnt VARCHAR(200), NroOrden VARCHAR(20), MotivoS VARCHAR(200), ObservacionS VARCHAR(200), NroReq VARCHAR(20), IdProveedor INT)
INSERT INTO KARDEX (Opcion, Descripcion, idEmpleado, Documento, NroDocumento, Fecha, DescEnt, NroOrden, MotivoS, ObservacionS, NroReq, IdProveedor)
VALUES (Opcion, Descripcion, idEmpleado, Documento, NroDocumento, Fecha, DescEnt, NroOrden, MotivoS, ObservacionS, NroReq, IdProveedor) //

-- A return: the same header, marked as a return; IdKardexOrigen is the movement returned (0 when none is named).
CREATE PROCEDURE USP_REGISTRAR_KARDEX_DEVOLUCION(Opcion INT, Descripcion VARCHAR(200), idEmpleado INT, Documento VARCHAR(50),
  NroDocumento VARCHAR(20), Fecha DATE, DescEnt VARCHAR(200), NroOrden VARCHAR(20), MotivoS VARCHAR(200), ObservacionS VARCHAR(200),
  NroReq VARCHAR(20), IdProveedor INT, IdKardexOrigen INT)
INSERT INTO KARDEX (Opcion, Descripcion, idEmpleado, Documento, NroDocumento, Fecha, DescEnt, NroOrden, MotivoS, ObservacionS, NroReq, IdProveedor,
  Devolucion, IdKardexOrigen)
VALUES (Opcion, Descripcion, idEmpleado, Documento, NroDocumento, Fecha, DescEnt, NroOrden, MotivoS, ObservacionS, NroReq, IdProveedor, 1, IdKardexOrigen) //

-- A line of the latest movement. OpcionDetalle: 1 entry, 2 exit.
CREATE PROCEDURE USP_DETALLE_REGISTRAR_KARDEX(OpcionDetalle INT, idArticulo INT, Cantidad INT, Saldo INT, precio DECIMAL(12,2),
  precioVenta DECIMAL(12,2), FechaVenc DATE)
INSERT INTO KARDEX_DETALLE (Nro_Kardex, OpcionDetalle, idArticulo, Cantidad, Saldo, precio, precioVenta, FechaVenc)
SELECT MAX(k.Nro_Kardex), OpcionDetalle, idArticulo, Cantidad, Saldo, precio, precioVenta, FechaVenc FROM KARDEX k //

CREATE PROCEDURE USP_KARDEX_LISTAR(KardexFecha1 DATE, KardexFecha2 DATE)
SELECT k.Nro_Kardex, k.Fecha, k.Opcion, k.Devolucion, k.Descripcion, k.idEmpleado, k.Documento, k.NroDocumento, k.DescEnt, k.NroOrden,
       k.MotivoS, k.ObservacionS, k.NroReq, k.IdProveedor, d.idArticulo, a.Descripcion AS Articulo, d.OpcionDetalle, d.Cantidad, d.Saldo, d.precio,
       d.precioVenta
FROM KARDEX k JOIN KARDEX_DETALLE d ON d.Nro_Kardex = k.Nro_Kardex LEFT JOIN ARTICULO a ON a.idArticulo = d.idArticulo
WHERE k.Fecha BETWEEN KardexFecha1 AND KardexFecha2 ORDER BY k.Fecha, k.Nro_Kardex, d.Item //

-- An entry guide is an entry movement (Opcion 1), numbered by its Nro_Kardex.
CREATE PROCEDURE SPR_GUIA_ENTRADA_DETALLE(Nro_guiaE VARCHAR(20))
SELECT d.Item, d.idArticulo, a.Codigo, a.Descripcion, d.Cantidad, d.Saldo, d.precio, d.FechaVenc
FROM KARDEX k JOIN KARDEX_DETALLE d ON d.Nro_Kardex = k.Nro_Kardex LEFT JOIN ARTICULO a ON a.idArticulo = d.idArticulo
WHERE k.Nro_Kardex = Nro_guiaE AND k.Opcion = 1 ORDER BY d.Item //
DELIMITER ;
