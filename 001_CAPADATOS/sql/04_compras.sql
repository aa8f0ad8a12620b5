-- Suppliers with their contacts, accounts and prices; supplier quotes; projects; purchase orders.
-- A quote or order is stored all or nothing: a refused line rolls it back, and the error reaches the caller.
CREATE TABLE PROVEEDOR (
  IdProveedor INT AUTO_INCREMENT PRIMARY KEY, Nombre VARCHAR(150), RazonSocial VARCHAR(150), Ruc VARCHAR(20), Direccion VARCHAR(200),
  NroTelefonoGeneral VARCHAR(20), Estado INT NOT NULL DEFAULT 1);
CREATE TABLE PROVEEDOR_CONTACTO (
  IdProveedor INT NOT NULL, IdTelefono INT NOT NULL, Contacto VARCHAR(150), Email VARCHAR(100), Telefono VARCHAR(20), Celular VARCHAR(20),
  Prioridad INT, Estado INT NOT NULL DEFAULT 1, PRIMARY KEY (IdProveedor, IdTelefono));
CREATE TABLE PROVEEDOR_CUENTA (
  IdProveedor INT NOT NULL, IdBanco INT, TipoCuenta INT, NroCuenta VARCHAR(30) NOT NULL, Estado INT NOT NULL DEFAULT 1);
CREATE TABLE PROFORMA_PROVEEDOR (
  NroProforma VARCHAR(8) PRIMARY KEY, NroSerie VARCHAR(4), IdProveedor INT, IdEmpleado INT, FormaPago VARCHAR(50), FechaEmision DATE,
  FechaVenc DATE, Destino VARCHAR(200), IdEjecutivo INT, IdRevisado INT, TipoMoneda INT, ValorMoneda DECIMAL(10,4),
  Descuento DECIMAL(12,2), Igv DECIMAL(12,2), Total DECIMAL(12,2), Estado INT NOT NULL DEFAULT 1);
CREATE TABLE PROFORMA_PROVEEDOR_DETALLE (
  Item INT AUTO_INCREMENT PRIMARY KEY, NroProforma VARCHAR(8) NOT NULL, IdArticulo INT NOT NULL, Cantidad DOUBLE NOT NULL,
  Precio DECIMAL(12,2) NOT NULL, Importe DECIMAL(12,2) NOT NULL);
CREATE TABLE PROYECTO (
  Codigo INT AUTO_INCREMENT PRIMARY KEY, CodigoCliente INT, Nombre VARCHAR(150), Descripcion VARCHAR(250), TipoMoneda VARCHAR(10),
  FechaInicio DATE, FechaFinal DATE, Zona VARCHAR(100), Importe DECIMAL(12,2), Proforma VARCHAR(8), Estado INT NOT NULL DEFAULT 1);
CREATE TABLE ORDEN_COMPRA (
  NroOC VARCHAR(8) PRIMARY KEY, NroSerie VARCHAR(4), IdProveedor INT, FechaEmision DATE, FormaPago VARCHAR(50), IdProyecto INT,
  Igv DECIMAL(12,2), TipoMoneda VARCHAR(10), ValorMoneda DECIMAL(10,4), Estado INT NOT NULL DEFAULT 1, IdEmpleado INT,
  Descuento DECIMAL(12,2), NroProforma VARCHAR(8), Total DECIMAL(12,2));
CREATE TABLE ORDEN_COMPRA_DETALLE (
  Item INT AUTO_INCREMENT PRIMARY KEY, NroOC VARCHAR(8) NOT NULL, IdArticulo INT NOT NULL, Cantidad DOUBLE NOT NULL,
  Precio DECIMAL(12,2) NOT NULL, Importe DECIMAL(12,2) NOT NULL);

DELIMITER //
-- Opcion: 1 name, 2 business name, 3 RUC; any other number matches every supplier.
CREATE PROCEDURE SP_LISTAR_PROVEEDOR(Opcion INT, Cadena VARCHAR(150), Estado INT)
SELECT p.IdProveedor, p.Nombre, p.RazonSocial, p.Ruc, p.Direccion, p.NroTelefonoGeneral, p.Estado
FROM PROVEEDOR p
WHERE p.Estado = Estado
  AND (Opcion NOT IN (1, 2, 3) OR (Opcion = 1 AND p.Nombre LIKE CONCAT('%', Cadena, '%'))
       OR (Opcion = 2 AND p.RazonSocial LIKE CONCAT('%', Cadena, '%')) OR (Opcion = 3 AND p.Ruc LIKE CONCAT('%', Cadena, '%')))
ORDER BY p.IdProveedor //

CREATE PROCEDURE SP_LISTAR_CONTACTOS(IdProveedor INT)
SELECT c.IdProveedor, c.IdTelefono, c.Contacto, c.Email, c.Telefono, c.Celular, c.Prioridad
FROM PROVEEDOR_CONTACTO c WHERE c.IdProveedor = IdProveedor AND c.Estado = 1 ORDER BY c.Prioridad, c.IdTelefono //

CREATE PROCEDURE SP_LISTAR_CUENTAS(IdProveedor INT)
SELECT c.IdProveedor, c.IdBanco, b.Nombre AS Banco, c.TipoCuenta, c.NroCuenta
FROM PROVEEDOR_CUENTA c LEFT JOIN BANCO b ON b.idBanco = c.IdBanco WHERE c.IdProveedor = IdProveedor AND c.Estado = 1 //

CREATE PROCEDURE SP_REGISTRAR_PROVEEDOR(Nombre VARCHAR(150), RazonSocial VARCHAR(150), Ruc VARCHAR(20), Direccion VARCHAR(200),
  NroTelefonoGeneral VARCHAR(20), OUT IdProveedor INT)
BEGIN
  INSERT INTO PROVEEDOR (Nombre, RazonSocial, Ruc, Direccion, NroTelefonoGeneral) VALUES (Nombre, RazonSocial, Ruc, Direccion, NroTelefonoGeneral);
  SET IdProveedor = LAST_INSERT_ID();
END //

CREATE PROCEDURE SP_REGISTRAR_PROVEEDOR_CONTACTOS(IdProveedor INT, IdTelefono INT, Contacto VARCHAR(150), Email VARCHAR(100),
  Telefono VARCHAR(20), Celular VARCHAR(20), Prioridad INT)
INSERT INTO PROVEEDOR_CONTACTO (IdProveedor, IdTelefono, Contacto, Email, Telefono, Celular, Prioridad)
VALUES (IdProveedor, IdTelefono, Contacto, Email, Telefono, Celular, Prioridad) //

CREATE PROCEDURE SP_REGISTRAR_PROVEEDOR_CUENTAS(IdProveedor INT, IdBanco INT, TipoCuenta INT, NroCuenta VARCHAR(30))
INSERT INTO PROVEEDOR_CUENTA (IdProveedor, IdBanco, TipoCuenta, NroCuenta) VALUES (IdProveedor, IdBanco, TipoCuenta, NroCuenta) //

-- Opcion: 1 changes the supplier's data; 2 removes it (state 0).
CREATE PROCEDURE SP_EDITAR_PROVEEDOR(Opcion INT, Nombre VARCHAR(150), RazonSocial VARCHAR(150), Ruc VARCHAR(20), Direccion VARCHAR(200),
  NroTelefonoGeneral VARCHAR(20), IdProveedor INT)
UPDATE PROVEEDOR p
SET p.Nombre = IF(Opcion = 1, Nombre, p.Nombre), p.RazonSocial = IF(Opcion = 1, RazonSocial, p.RazonSocial), p.Ruc = IF(Opcion = 1, Ruc, p.Ruc),
    p.Direccion = IF(Opcion = 1, Direccion, p.Direccion), p.NroTelefonoGeneral = IF(Opcion = 1, NroTelefonoGeneral, p.NroTelefonoGeneral),
    p.Estado = IF(Opcion = 2, 0, p.Estado)
WHERE p.IdProveedor = IdProveedor //

-- Opcion: 1 changes the contact's data; 2 removes it (state 0).
CREATE PROCEDURE SP_EDITAR_PROVEEDOR_CONTACTOS(Opcion INT, Contacto VARCHAR(150), Email VARCHAR(100), Telefono VARCHAR(20),
  Celular VARCHAR(20), Prioridad INT, IdProveedor INT, IdTelefono INT)
UPDATE PROVEEDOR_CONTACTO c
SET c.Contacto = IF(Opcion = 1, Contacto, c.Contacto), c.Email = IF(Opcion = 1, Email, c.Email), c.Telefono = IF(Opcion = 1, Telefono, c.Telefono),
    c.Celular = IF(Opcion = 1, Celular, c.Celular), c.Prioridad = IF(Opcion = 1, Prioridad, c.Prioridad), c.Estado = IF(Opcion = 2, 0, c.Estado)
WHERE c.IdProveedor = IdProveedor AND c.IdTelefono = IdTelefono //

-- Opcion: 1 changes the bank and type of the account NroCuenta; 2 removes it (state 0).
CREATE PROCEDURE SP_EDITAR_PROVEEDOR_CUENTAS(Opcion INT, NroCuenta VARCHAR(30), IdProveedor INT, IdBanco INT, TipoCuenta INT)
UPDATE PROVEEDOR_CUENTA c
SET c.IdBanco = IF(Opcion = 1, IdBanco, c.IdBanco), c.TipoCuenta = IF(Opcion = 1, TipoCuenta, c.TipoCuenta), c.Estado = IF(Opcion = 2, 0, c.Estado)
WHERE c.IdProveedor = IdProveedor AND c.NroCuenta = NroCuenta //

CREATE PROCEDURE SP_REGISTRAR_PROVEEDOR_PRODUCTO(IdProveedor INT, IdArticulo INT, PrecioVenta DECIMAL(12,2), PrecioCompra DECIMAL(12,2),
  Fecha_reg DATE, Fecha_act DATE, Tipo_Moneda INT, Estado INT)
INSERT INTO PROVEEDOR_PRODUCTO (IdProveedor, IdArticulo, PrecioVenta, PrecioCompra, Fecha_reg, Fecha_act, Tipo_Moneda, Estado)
VALUES (IdProveedor, IdArticulo, PrecioVenta, PrecioCompra, Fecha_reg, Fecha_act, Tipo_Moneda, Estado) //

CREATE PROCEDURE SP_ACTUALIZAR_PRECIOS_PROVEEDOR_PRODUCTOS(IdProveedor INT, IdArticulo INT, NroProforma VARCHAR(8),
  PrecioVenta DECIMAL(12,2), PrecioCompra DECIMAL(12,2))
UPDATE PROVEEDOR_PRODUCTO pp SET pp.NroProforma = NroProforma, pp.PrecioVenta = PrecioVenta, pp.PrecioCompra = PrecioCompra, pp.Fecha_act = CURDATE()
WHERE pp.IdProveedor = IdProveedor AND pp.IdArticulo = IdArticulo //

CREATE PROCEDURE SP_CONSULTAR_PRECIO_PROVEEDOR(IdArticulo INT)
SELECT pp.IdProveedor, p.Nombre AS Proveedor, pp.IdArticulo, pp.NroProforma, pp.PrecioVenta, pp.PrecioCompra, pp.Fecha_reg, pp.Fecha_act, pp.Tipo_Moneda
FROM PROVEEDOR_PRODUCTO pp JOIN PROVEEDOR p ON p.IdProveedor = pp.IdProveedor
WHERE pp.IdArticulo = IdArticulo AND pp.Estado = 1 ORDER BY pp.PrecioCompra //

CREATE PROCEDURE SP_REGISTRAR_PROFORMA_PROVEEDOR(NroProforma VARCHAR(8), NroSerie VARCHAR(4), IdProveedor INT, IdEmpleado INT,
  FormaPago VARCHAR(50), FechaVenc DATE, Destino VARCHAR(200), IdEjecutivo INT, IdRevisado INT, TipoMoneda INT, ValorMoneda DECIMAL(10,4),
  Descuento DECIMAL(12,2), Igv DECIMAL(12,2), OUT NroProf VARCHAR(8), DETALLE LONGTEXT)
BEGIN
  DECLARE EXIT HANDLER FOR SQLEXCEPTION BEGIN ROLLBACK; RESIGNAL; END;
  START TRANSACTION;
  SELECT LPAD(IFNULL(MAX(CAST(pr.NroProforma AS UNSIGNED)), 0) + 1, 8, '0') INTO NroProf FROM PROFORMA_PROVEEDOR pr;
  INSERT INTO PROFORMA_PROVEEDOR (NroProforma, NroSerie, IdProveedor, IdEmpleado, FormaPago, FechaEmision, FechaVenc, Destino, IdEjecutivo,
    IdRevisado, TipoMoneda, ValorMoneda, Descuento, Igv, Total)
  SELECT NroProf, NroSerie, IdProveedor, IdEmpleado, FormaPago, CURDATE(), FechaVenc, Destino, IdEjecutivo, IdRevisado, TipoMoneda,
    ValorMoneda, Descuento, Igv, IFNULL(SUM(d.Importe), 0)
  FROM JSON_TABLE(DETALLE, '$[*]' COLUMNS (Importe DECIMAL(12,2) PATH '$[3]')) d;
  INSERT INTO PROFORMA_PROVEEDOR_DETALLE (NroProforma, IdArticulo, Cantidad, Precio, Importe)
  SELECT NroProf, d.IdArticulo, d.Cantidad, d.Precio, d.Importe
  FROM JSON_TABLE(DETALLE, '$[*]' COLUMNS (IdArticulo INT PATH '$[0]', Cantidad DOUBLE PATH '$[1]', Precio DECIMAL(12,2) PATH '$[2]',
    Importe DECIMAL(12,2) PATH '$[3]')) d;
  COMMIT;
END //

-- Opcion: 1 the supplier's quotes, 2 the quote NroProforma; any other number lists every quote.
CREATE PROCEDURE SP_CONSULTAR_PROFORMA_PROVEEDOR(Opcion INT, IdProveedor INT, NroProforma VARCHAR(8))
SELECT pr.NroProforma, pr.NroSerie, pr.IdProveedor, p.Nombre AS Proveedor, pr.IdEmpleado, pr.FechaEmision, pr.FechaVenc, pr.FormaPago,
       pr.Destino, pr.IdEjecutivo, pr.IdRevisado, pr.TipoMoneda, pr.ValorMoneda, pr.Descuento, pr.Igv, pr.Total, pr.Estado
FROM PROFORMA_PROVEEDOR pr JOIN PROVEEDOR p ON p.IdProveedor = pr.IdProveedor
WHERE (Opcion NOT IN (1, 2) OR (Opcion = 1 AND pr.IdProveedor = IdProveedor) OR (Opcion = 2 AND pr.NroProforma = NroProforma))
ORDER BY pr.NroProforma //

CREATE PROCEDURE SP_CONSULTAR_DETALLE_PRECIO_PROVEEDOR(NroProforma VARCHAR(8), IdProveedor INT)
SELECT d.Item, d.IdArticulo, a.Descripcion, d.Cantidad, d.Precio, d.Importe
FROM PROFORMA_PROVEEDOR_DETALLE d JOIN PROFORMA_PROVEEDOR pr ON pr.NroProforma = d.NroProforma LEFT JOIN ARTICULO a ON a.idArticulo = d.IdArticulo
WHERE d.NroProforma = NroProforma AND pr.IdProveedor = IdProveedor ORDER BY d.Item //

-- TipoFiltro: 1 project name, 2 customer name; any other number matches every project.
-- Opcion: 1 projects starting between Fecha1 and Fecha2; any other number, every date.
CREATE PROCEDURE SP_LISTAR_PROYECTO(TipoFiltro INT, Filtro VARCHAR(150), Opcion INT, Fecha1 DATE, Fecha2 DATE, Estado INT)
SELECT pr.Codigo, pr.CodigoCliente, c.Nombre AS Cliente, pr.Nombre, pr.Descripcion, pr.TipoMoneda, pr.FechaInicio, pr.FechaFinal,
       pr.Zona, pr.Importe, pr.Proforma, pr.Estado
FROM PROYECTO pr LEFT JOIN CLIENTE c ON c.Codigo = pr.CodigoCliente
WHERE pr.Estado = Estado AND (Opcion <> 1 OR pr.FechaInicio BETWEEN Fecha1 AND Fecha2)
  AND (TipoFiltro NOT IN (1, 2) OR (TipoFiltro = 1 AND pr.Nombre LIKE CONCAT('%', Filtro, '%'))
       OR (TipoFiltro = 2 AND c.Nombre LIKE CONCAT('%', Filtro, '%')))
ORDER BY pr.Codigo //

CREATE PROCEDURE SP_REGISTRAR_PROYECTO(CodigoCliente INT, Nombre VARCHAR(150), Descripcion VARCHAR(250), TipoMoneda VARCHAR(10),
  FechaInicio DATE, FechaFinal DATE, Zona VARCHAR(100), Importe DECIMAL(12,2), Proforma VARCHAR(8), Estado INT)
INSERT INTO PROYECTO (CodigoCliente, Nombre, Descripcion, TipoMoneda, FechaInicio, FechaFinal, Zona, Importe, Proforma, Estado)
VALUES (CodigoCliente, Nombre, Descripcion, TipoMoneda, FechaInicio, FechaFinal, Zona, Importe, Proforma, Estado) //

CREATE PROCEDURE SP_ACTUALIZAR_PROYECTO(CodigoCliente INT, Codigo INT, Nombre VARCHAR(150), Descripcion VARCHAR(250), TipoMoneda VARCHAR(10),
  FechaInicio DATE, FechaFinal DATE, Zona VARCHAR(100), Importe DECIMAL(12,2), Proforma VARCHAR(8), Estado INT)
UPDATE PROYECTO pr SET pr.CodigoCliente = CodigoCliente, pr.Nombre = Nombre, pr.Descripcion = Descripcion, pr.TipoMoneda = TipoMoneda,
  pr.FechaInicio = FechaInicio, pr.FechaFinal = FechaFinal, pr.Zona = Zona, pr.Importe = Importe, pr.Proforma = Proforma, pr.Estado = Estado
WHERE pr.Codigo = Codigo //

CREATE PROCEDURE SP_CAMBIARESTADO_PROYECTO(Codigo INT, Estado INT)
UPDATE PROYECTO pr SET pr.Estado = Estado WHERE pr.Codigo = Codigo //

CREATE PROCEDURE SP_MOSTRAR_PROFORMA_PROYECTO(CodigoCliente INT)
SELECT pf.NroProforma, pf.NroSerie, pf.FechaEmision, pf.FechaVenc, pf.Destino, pf.Total
FROM PROFORMA pf WHERE pf.IdCliente = CodigoCliente AND pf.Estado = 1 ORDER BY pf.NroProforma //

CREATE PROCEDURE SP_REGISTRAR_ORDEN_COMPRA(NroSerie VARCHAR(4), IdProveedor INT, FechaEmision DATE, FormaPago VARCHAR(50), IdProyecto INT,
  Igv DECIMAL(12,2), TipoMoneda VARCHAR(10), ValorMoneda DECIMAL(10,4), Estado INT, IdEmpleado INT, Descuento DECIMAL(12,2),
  NroProforma VARCHAR(8), OUT NroOC VARCHAR(8), DETALLE LONGTEXT)
BEGIN
  DECLARE EXIT HANDLER FOR SQLEXCEPTION BEGIN ROLLBACK; RESIGNAL; END;
  START TRANSACTION;
  SELECT LPAD(IFNULL(MAX(CAST(o.NroOC AS UNSIGNED)), 0) + 1, 8, '0') INTO NroOC FROM ORDEN_COMPRA o;
  INSERT INTO ORDEN_COMPRA (NroOC, NroSerie, IdProveedor, FechaEmision, FormaPago, IdProyecto, Igv, TipoMoneda, ValorMoneda, Estado,
    IdEmpleado, Descuento, NroProforma, Total)
  SELECT NroOC, NroSerie, IdProveedor, FechaEmision, FormaPago, IdProyecto, Igv, TipoMoneda, ValorMoneda, Estado, IdEmpleado, Descuento,
    NroProforma, IFNULL(SUM(d.Importe), 0)
  FROM JSON_TABLE(DETALLE, '$[*]' COLUMNS (Importe DECIMAL(12,2) PATH '$[3]')) d;
  INSERT INTO ORDEN_COMPRA_DETALLE (NroOC, IdArticulo, Cantidad, Precio, Importe)
  SELECT NroOC, d.IdArticulo, d.Cantidad, d.Precio, d.Importe
  FROM JSON_TABLE(DETALLE, '$[*]' COLUMNS (IdArticulo INT PATH '$[0]', Cantidad DOUBLE PATH '$[1]', Precio DECIMAL(12,2) PATH '$[2]',
    Importe DECIMAL(12,2) PATH '$[3]')) d;
  COMMIT;
END //

CREATE PROCEDURE SP_MOSTRAR_PROFORMA(IdProv INT)
SELECT pr.NroProforma, pr.NroSerie, pr.FechaEmision, pr.FechaVenc, pr.FormaPago, pr.TipoMoneda, pr.Total
FROM PROFORMA_PROVEEDOR pr WHERE pr.IdProveedor = IdProv AND pr.Estado = 1 ORDER BY pr.NroProforma //

CREATE PROCEDURE SP_MOSTRAR_DETALLE_PROFORMA(IdProform VARCHAR(8))
SELECT d.Item, d.IdArticulo, a.Codigo, a.Descripcion, d.Cantidad, d.Precio, d.Importe
FROM PROFORMA_PROVEEDOR_DETALLE d LEFT JOIN ARTICULO a ON a.idArticulo = d.IdArticulo WHERE d.NroProforma = IdProform ORDER BY d.Item //

-- Opcion: 1 the order Codigo, 2 supplier name, 3 issued between Fecha1 and Fecha2; any other number, every order.
CREATE PROCEDURE SP_MOSTRAR_ORDEN_COMPRA(Codigo VARCHAR(8), NomProveedor VARCHAR(150), Opcion INT, Fecha1 DATE, Fecha2 DATE, Estado INT)
SELECT o.NroOC, o.NroSerie, o.IdProveedor, p.Nombre AS Proveedor, o.FechaEmision, o.FormaPago, o.TipoMoneda, o.Igv, o.Descuento, o.Total, o.Estado
FROM ORDEN_COMPRA o JOIN PROVEEDOR p ON p.IdProveedor = o.IdProveedor
WHERE o.Estado = Estado
  AND (Opcion NOT IN (1, 2, 3) OR (Opcion = 1 AND o.NroOC = Codigo) OR (Opcion = 2 AND p.Nombre LIKE CONCAT('%', NomProveedor, '%'))
       OR (Opcion = 3 AND o.FechaEmision BETWEEN Fecha1 AND Fecha2))
ORDER BY o.NroOC //

CREATE PROCEDURE SP_RECUPERAR_DATOS_PROVEEDOR(IdProv INT)
SELECT p.IdProveedor, p.Nombre, p.RazonSocial, p.Ruc, p.Direccion, p.NroTelefonoGeneral FROM PROVEEDOR p WHERE p.IdProveedor = IdProv //

CREATE PROCEDURE SP_RECUPERAR_DATOS_PROYECTO(IdProyec INT)
SELECT pr.Codigo, pr.Nombre, pr.Descripcion, pr.Zona, pr.CodigoCliente, c.Nombre AS Cliente
FROM PROYECTO pr LEFT JOIN CLIENTE c ON c.Codigo = pr.CodigoCliente WHERE pr.Codigo = IdProyec //

CREATE PROCEDURE SP_RECUPERAR_DETALLE_OC(Codigo VARCHAR(8))
SELECT d.Item, d.IdArticulo, a.Codigo, a.Descripcion, d.Cantidad, d.Precio, d.Importe
FROM ORDEN_COMPRA_DETALLE d LEFT JOIN ARTICULO a ON a.idArticulo = d.IdArticulo WHERE d.NroOC = Codigo ORDER BY d.Item //

CREATE PROCEDURE SP_RECUPERAR_CABECERA_OC(Codigo VARCHAR(8))
SELECT o.NroOC, o.NroSerie, o.IdProveedor, p.Nombre AS Proveedor, p.Ruc, o.FechaEmision, o.FormaPago, o.IdProyecto, o.Igv, o.TipoMoneda,
       o.ValorMoneda, o.Estado, o.IdEmpleado, o.Descuento, o.NroProforma, o.Total
FROM ORDEN_COMPRA o JOIN PROVEEDOR p ON p.IdProveedor = o.IdProveedor WHERE o.NroOC = Codigo //

CREATE PROCEDURE SP_ACTUALIZAR_ESTADO_OC(Codigo VARCHAR(8), Estado INT)
UPDATE ORDEN_COMPRA o SET o.Estado = Estado WHERE o.NroOC = Codigo //

CREATE PROCEDURE SP_MOSTRAR_PRODUCTO_ACTUALIZADO(IdProv INT, IdProd INT)
SELECT pp.IdProveedor, pp.IdArticulo, a.Codigo, a.Descripcion, pp.NroProforma, pp.PrecioVenta, pp.PrecioCompra, pp.Fecha_act
FROM PROVEEDOR_PRODUCTO pp JOIN ARTICULO a ON a.idArticulo = pp.IdArticulo WHERE pp.IdProveedor = IdProv AND pp.IdArticulo = IdProd //

-- TipoFiltro: 1 description, 2 code; any other number matches every article of the supplier. Linea 0: every line.
CREATE PROCEDURE SP_LISTAR_ARTICULO_PROVEEDOR(TipoFiltro INT, Filtro VARCHAR(200), Linea INT, IdProv INT, Estado INT)
SELECT a.idArticulo, a.Codigo, a.Descripcion, a.idLinea, a.Stock, pp.PrecioVenta, pp.PrecioCompra
FROM PROVEEDOR_PRODUCTO pp JOIN ARTICULO a ON a.idArticulo = pp.IdArticulo
WHERE pp.IdProveedor = IdProv AND a.Estado = Estado AND pp.Estado = 1 AND (Linea = 0 OR a.idLinea = Linea)
  AND (TipoFiltro NOT IN (1, 2) OR (TipoFiltro = 1 AND a.Descripcion LIKE CONCAT('%', Filtro, '%'))
       OR (TipoFiltro = 2 AND a.Codigo LIKE CONCAT('%', Filtro, '%')))
ORDER BY a.Descripcion //
DELIMITER ;
