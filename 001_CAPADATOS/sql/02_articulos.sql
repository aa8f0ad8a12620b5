-- Article catalogue: lines, subcategories, brands, units, characteristics, sale modes,
-- presentations, articles, what each supplier sells, currencies and exchange rates.
CREATE TABLE LINEA_ARTICULO (Codigo INT AUTO_INCREMENT PRIMARY KEY, Descripcion VARCHAR(100) NOT NULL, Estado INT NOT NULL DEFAULT 1);
CREATE TABLE SUB_CATEGORIA (idSubCategoria INT AUTO_INCREMENT PRIMARY KEY, Nombre VARCHAR(100) NOT NULL, idLinea INT NOT NULL, estado INT NOT NULL DEFAULT 1);
CREATE TABLE MARCA (Codigo INT AUTO_INCREMENT PRIMARY KEY, Descripcion VARCHAR(100) NOT NULL, Estado INT NOT NULL DEFAULT 1);
CREATE TABLE UNIDAD_MEDIDA (idUnidad INT PRIMARY KEY, Descripcion VARCHAR(50) NOT NULL, Abreviatura VARCHAR(10) NOT NULL);
CREATE TABLE CARACTERISTICA (idCaracteristica INT PRIMARY KEY, Descripcion VARCHAR(50) NOT NULL);
CREATE TABLE MODO_VENTA (idModoVenta INT PRIMARY KEY, Descripcion VARCHAR(50) NOT NULL);
CREATE TABLE PRESENTACION (idPresentacion INT AUTO_INCREMENT PRIMARY KEY, idcArticulo INT NOT NULL, dsDescripcion VARCHAR(100), Estado INT NOT NULL DEFAULT 1);
CREATE TABLE ARTICULO (
  idArticulo INT AUTO_INCREMENT PRIMARY KEY, Codigo VARCHAR(30), CodigoFila VARCHAR(30), idLinea INT,
  Descripcion VARCHAR(200), UnidadMedida INT, Stock INT NOT NULL DEFAULT 0, Precio DECIMAL(12,2), Estado INT NOT NULL DEFAULT 1,
  PrecioCompra DECIMAL(12,2), CodMarca INT, TipoMoneda VARCHAR(10), StockMinimo INT, StockMaximo INT, CantUnidades INT,
  idCaracteristica INT, idModoVenta INT, idSubCategoria INT, Descuento DECIMAL(12,2) NOT NULL DEFAULT 0, FecActualiza DATE);
CREATE TABLE PROVEEDOR_PRODUCTO (
  IdProveedor INT NOT NULL, IdArticulo INT NOT NULL, NroProforma VARCHAR(8), PrecioVenta DECIMAL(12,2), PrecioCompra DECIMAL(12,2),
  Fecha_reg DATE, Fecha_act DATE, Tipo_Moneda INT, Estado INT NOT NULL DEFAULT 1, PRIMARY KEY (IdProveedor, IdArticulo));
CREATE TABLE MONEDA (idMoneda INT PRIMARY KEY, Descripcion VARCHAR(30) NOT NULL, Simbolo VARCHAR(5) NOT NULL);
CREATE TABLE TIPO_CAMBIO (
  idTipoCambio INT AUTO_INCREMENT PRIMARY KEY, idMoneda INT NOT NULL, Fecha DATE NOT NULL, Signo VARCHAR(5),
  ValorVenta DECIMAL(10,4), ValorCompra DECIMAL(10,4), Estado INT NOT NULL DEFAULT 1);

INSERT INTO UNIDAD_MEDIDA VALUES (1, 'UNIDAD', 'UND'), (2, 'CAJA', 'CJA'), (3, 'KILOGRAMO', 'KG'), (4, 'METRO', 'M'), (5, 'LITRO', 'L');
INSERT INTO CARACTERISTICA VALUES (1, 'NUEVO'), (2, 'USADO'), (3, 'REACONDICIONADO');
INSERT INTO MODO_VENTA VALUES (1, 'UNIDAD'), (2, 'PAQUETE'), (3, 'GRANEL');
INSERT INTO MONEDA VALUES (1, 'SOLES', 'S/'), (2, 'DOLARES', '$');

DELIMITER //
-- TipoFiltro: 1 description, 2 code; any other number matches every article. Linea 0: every line.
CREATE PROCEDURE SP_LISTAR_ARTICULO(TipoFiltro INT, Filtro VARCHAR(200), Linea INT, Estado INT)
SELECT a.idArticulo, a.Codigo, a.CodigoFila, a.idLinea, l.Descripcion AS Linea, a.Descripcion, a.UnidadMedida, a.Stock,
       a.Precio, a.PrecioCompra, a.CodMarca, m.Descripcion AS Marca, a.TipoMoneda, a.StockMinimo, a.StockMaximo,
       a.CantUnidades, a.idCaracteristica, a.idModoVenta, a.idSubCategoria, a.Descuento, a.FecActualiza, a.Estado
FROM ARTICULO a LEFT JOIN LINEA_ARTICULO l ON l.Codigo = a.idLinea LEFT JOIN MARCA m ON m.Codigo = a.CodMarca
WHERE a.Estado = Estado AND (Linea = 0 OR a.idLinea = Linea)
  AND (TipoFiltro NOT IN (1, 2) OR (TipoFiltro = 1 AND a.Descripcion LIKE CONCAT('%', Filtro, '%'))
       OR (TipoFiltro = 2 AND a.Codigo LIKE CONCAT('%', Filtro, '%')))
ORDER BY a.idArticulo //

CREATE PROCEDURE SP_REGISTRAR_ARTICULO(CodigoFila VARCHAR(30), Linea INT, Descripcion VARCHAR(200), UnidadMedida INT, Stock INT,
  Precio DECIMAL(12,2), Estado INT, PrecioCompra DECIMAL(12,2), CodMarca INT, TipoMoneda VARCHAR(10), StockMinimo INT,
  StockMaximo INT, CantUnidades INT, idCaracteristica INT, idModoVenta INT, Codigo VARCHAR(30), idSubCategoria INT, OUT idArticulo INT)
BEGIN
  INSERT INTO ARTICULO (CodigoFila, idLinea, Descripcion, UnidadMedida, Stock, Precio, Estado, PrecioCompra, CodMarca, TipoMoneda,
    StockMinimo, StockMaximo, CantUnidades, idCaracteristica, idModoVenta, Codigo, idSubCategoria)
  VALUES (CodigoFila, Linea, Descripcion, UnidadMedida, Stock, Precio, Estado, PrecioCompra, CodMarca, TipoMoneda,
    StockMinimo, StockMaximo, CantUnidades, idCaracteristica, idModoVenta, Codigo, idSubCategoria);
  SET idArticulo = LAST_INSERT_ID();
END //

CREATE PROCEDURE SP_ACTUALIZAR_ARTICULO(idArticulo INT, Linea INT, Descripcion VARCHAR(200), UnidadMedida INT, Stock INT,
  Precio DECIMAL(12,2), Estado INT, PrecioCompra DECIMAL(12,2), CodMarca INT, TipoMoneda VARCHAR(10), StockMinimo INT,
  StockMaximo INT, CantUnidades INT, idCaracteristica INT, idModoVenta INT, idSubCategoria INT, CodigoFila VARCHAR(30), Descuento DECIMAL(12,2))
UPDATE ARTICULO a SET a.idLinea = Linea, a.Descripcion = Descripcion, a.UnidadMedida = UnidadMedida, a.Stock = Stock, a.Precio = Precio,
  a.Estado = Estado, a.PrecioCompra = PrecioCompra, a.CodMarca = CodMarca, a.TipoMoneda = TipoMoneda, a.StockMinimo = StockMinimo,
  a.StockMaximo = StockMaximo, a.CantUnidades = CantUnidades, a.idCaracteristica = idCaracteristica, a.idModoVenta = idModoVenta,
  a.idSubCategoria = idSubCategoria, a.CodigoFila = CodigoFila, a.Descuento = Descuento
WHERE a.idArticulo = idArticulo //

CREATE PROCEDURE SP_CAMBIARESTADO_ARTICULO(Codigo VARCHAR(30), Estado INT)
UPDATE ARTICULO a SET a.Estado = Estado WHERE a.Codigo = Codigo //

CREATE PROCEDURE SP_LISTAR_LINEA_ARTICULO()
SELECT l.Codigo, l.Descripcion FROM LINEA_ARTICULO l WHERE l.Estado = 1 ORDER BY l.Descripcion //

CREATE PROCEDURE SP_LISTAR_MARCAS()
SELECT m.Codigo, m.Descripcion FROM MARCA m WHERE m.Estado = 1 ORDER BY m.Descripcion //

CREATE PROCEDURE SP_ACTUALIZAR_PRECIOS_ARTICULO(Codigo VARCHAR(30), Precio DECIMAL(12,2), PrecioCompra DECIMAL(12,2), FecActualiza DATE)
UPDATE ARTICULO a SET a.Precio = Precio, a.PrecioCompra = PrecioCompra, a.FecActualiza = FecActualiza WHERE a.Codigo = Codigo //

CREATE PROCEDURE SP_LINEA_ARTICULO_X_PROVEEDOR(IdProveedor INT)
SELECT DISTINCT l.Codigo, l.Descripcion
FROM PROVEEDOR_PRODUCTO pp JOIN ARTICULO a ON a.idArticulo = pp.IdArticulo JOIN LINEA_ARTICULO l ON l.Codigo = a.idLinea
WHERE pp.IdProveedor = IdProveedor AND pp.Estado = 1 ORDER BY l.Descripcion //

-- TipoFiltro: 1 description, 2 code; any other number matches every active article. Linea 0: every line.
CREATE PROCEDURE SPR_ARTICULO_STOCK(TipoFiltro INT, Filtro VARCHAR(200), Linea INT)
SELECT a.idArticulo, a.Codigo, a.Descripcion, l.Descripcion AS Linea, u.Abreviatura AS Unidad, a.Stock, a.StockMinimo, a.StockMaximo,
       a.Precio, a.PrecioCompra
FROM ARTICULO a LEFT JOIN LINEA_ARTICULO l ON l.Codigo = a.idLinea LEFT JOIN UNIDAD_MEDIDA u ON u.idUnidad = a.UnidadMedida
WHERE a.Estado = 1 AND (Linea = 0 OR a.idLinea = Linea)
  AND (TipoFiltro NOT IN (1, 2) OR (TipoFiltro = 1 AND a.Descripcion LIKE CONCAT('%', Filtro, '%'))
       OR (TipoFiltro = 2 AND a.Codigo LIKE CONCAT('%', Filtro, '%')))
ORDER BY a.Descripcion //

CREATE PROCEDURE SPR_CARACTERISTICA_LISTAR()
SELECT c.idCaracteristica, c.Descripcion FROM CARACTERISTICA c ORDER BY c.idCaracteristica //

CREATE PROCEDURE SPR_MODO_VENTA()
SELECT m.idModoVenta, m.Descripcion FROM MODO_VENTA m ORDER BY m.idModoVenta //

-- TipoFiltro: 1 description, 2 code; any other number matches every active article.
CREATE PROCEDURE SPR_PRODUCTO_BUSQUEDA(TipoFiltro INT, Filtro VARCHAR(200))
SELECT a.idArticulo, a.Codigo, a.Descripcion, a.Stock, a.Precio, a.Descuento, a.UnidadMedida
FROM ARTICULO a
WHERE a.Estado = 1
  AND (TipoFiltro NOT IN (1, 2) OR (TipoFiltro = 1 AND a.Descripcion LIKE CONCAT('%', Filtro, '%'))
       OR (TipoFiltro = 2 AND a.Codigo LIKE CONCAT('%', Filtro, '%')))
ORDER BY a.Descripcion //

-- idArticulo 0, an empty Codigo and Linea 0 each match every article.
CREATE PROCEDURE SPR_PRODUCTO_GUIA(idArticulo INT, Codigo VARCHAR(30), Linea INT)
SELECT a.idArticulo, a.Codigo, a.Descripcion, u.Abreviatura AS Unidad, a.Stock, a.Precio
FROM ARTICULO a LEFT JOIN UNIDAD_MEDIDA u ON u.idUnidad = a.UnidadMedida
WHERE a.Estado = 1 AND (idArticulo = 0 OR a.idArticulo = idArticulo)
  AND (IFNULL(Codigo, '') = '' OR a.Codigo = Codigo) AND (Linea = 0 OR a.idLinea = Linea) //

CREATE PROCEDURE SPR_ARTICULO_BUSCAR_CODIGO_BARRA(Filtro VARCHAR(30))
SELECT a.idArticulo, a.Codigo, a.Descripcion, a.Stock, a.Precio, a.Descuento
FROM ARTICULO a WHERE a.Estado = 1 AND a.Codigo = Filtro //

CREATE PROCEDURE SPR_SUBCATEGORIA_LISTAR(Idlinea INT)
SELECT s.idSubCategoria, s.Nombre, s.idLinea FROM SUB_CATEGORIA s WHERE s.idLinea = Idlinea AND s.estado = 1 ORDER BY s.Nombre //

CREATE PROCEDURE SPR_SUBCATEGORIA_BUSCAR_LINEA(IdCategoria INT)
SELECT s.idSubCategoria, s.Nombre, s.idLinea, l.Descripcion AS Linea
FROM SUB_CATEGORIA s JOIN LINEA_ARTICULO l ON l.Codigo = s.idLinea WHERE s.idSubCategoria = IdCategoria //

CREATE PROCEDURE SPR_SUBCATEGORIA_LISTAR_TODOS()
SELECT s.idSubCategoria, s.Nombre, s.idLinea, l.Descripcion AS Linea
FROM SUB_CATEGORIA s LEFT JOIN LINEA_ARTICULO l ON l.Codigo = s.idLinea WHERE s.estado = 1 ORDER BY s.idSubCategoria //

-- opcion is kept as the caller sends it; estado goes in with the state and comes out with the new id.
CREATE PROCEDURE SPR_REGISTRAR_SUBCATEGORIA(opcion INT, Descripcion VARCHAR(100), idLinea INT, INOUT estado INT)
BEGIN
  INSERT INTO SUB_CATEGORIA (Nombre, idLinea, estado) VALUES (Descripcion, idLinea, estado);
  SET estado = LAST_INSERT_ID();
END //

CREATE PROCEDURE SPR_PRESENTACION_LISTAR(ESTADO INT)
SELECT p.idPresentacion, p.idcArticulo, a.Descripcion AS Articulo, p.dsDescripcion, p.Estado
FROM PRESENTACION p LEFT JOIN ARTICULO a ON a.idArticulo = p.idcArticulo WHERE p.Estado = ESTADO ORDER BY p.idPresentacion //

-- Opcion: 1 adds a presentation to the article; 2 changes the description and state of the article's presentations.
CREATE PROCEDURE SPR_PRESENTACION_ARTICULO_MNT(Opcion INT, idcArticulo INT, dsDescripcion VARCHAR(100), Estado INT)
BEGIN
  IF Opcion = 1 THEN
    INSERT INTO PRESENTACION (idcArticulo, dsDescripcion, Estado) VALUES (idcArticulo, dsDescripcion, Estado);
  ELSE
    UPDATE PRESENTACION p SET p.dsDescripcion = dsDescripcion, p.Estado = Estado WHERE p.idcArticulo = idcArticulo;
  END IF;
END //

CREATE PROCEDURE SPR_UNIDAD_MEDIDA_LISTAR()
SELECT u.idUnidad, u.Descripcion, u.Abreviatura FROM UNIDAD_MEDIDA u ORDER BY u.idUnidad //

-- TipoFiltro: 1 description; any other number matches every line.
CREATE PROCEDURE SP_MOSTRAR_LINEA_ARTICULO(TipoFiltro INT, Filtro VARCHAR(100), Estado INT)
SELECT l.Codigo, l.Descripcion, l.Estado FROM LINEA_ARTICULO l
WHERE l.Estado = Estado AND (TipoFiltro <> 1 OR l.Descripcion LIKE CONCAT('%', Filtro, '%')) ORDER BY l.Codigo //

CREATE PROCEDURE SP_REGISTRAR_LINEA_ARTICULO(Descripcion VARCHAR(100), Estado INT)
INSERT INTO LINEA_ARTICULO (Descripcion, Estado) VALUES (Descripcion, Estado) //

CREATE PROCEDURE SP_ACTUALIZAR_LINEA_ARTICULO(Codigo INT, Descripcion VARCHAR(100), Estado INT)
UPDATE LINEA_ARTICULO l SET l.Descripcion = Descripcion, l.Estado = Estado WHERE l.Codigo = Codigo //

CREATE PROCEDURE SP_CAMBIARESTADO_LINEA_ARTICULO(Codigo INT, Estado INT)
UPDATE LINEA_ARTICULO l SET l.Estado = Estado WHERE l.Codigo = Codigo //

-- TipoFiltro: 1 description; any other number matches every brand.
CREATE PROCEDURE SP_MOSTRAR_MARCAS(TipoFiltro INT, Filtro VARCHAR(100), Estado INT)
SELECT m.Codigo, m.Descripcion, m.Estado FROM MARCA m
WHERE m.Estado = Estado AND (TipoFiltro <> 1 OR m.Descripcion LIKE CONCAT('%', Filtro, '%')) ORDER BY m.Codigo //

CREATE PROCEDURE SP_REGISTRAR_MARCAS(Descripcion VARCHAR(100), Estado INT)
INSERT INTO MARCA (Descripcion, Estado) VALUES (Descripcion, Estado) //

CREATE PROCEDURE SP_ACTUALIZAR_MARCAS(Codigo INT, Descripcion VARCHAR(100), Estado INT)
UPDATE MARCA m SET m.Descripcion = Descripcion, m.Estado = Estado WHERE m.Codigo = Codigo //

CREATE PROCEDURE SP_CAMBIARESTADO_MARCAS(Codigo INT, Estado INT)
UPDATE MARCA m SET m.Estado = Estado WHERE m.Codigo = Codigo //

CREATE PROCEDURE SP_LISTAR_TIPOCAMBIO(idMoneda INT, estado INT, fecha1 DATE, fecha2 DATE)
SELECT t.idTipoCambio, t.idMoneda, m.Descripcion AS Moneda, t.Fecha, t.Signo, t.ValorVenta, t.ValorCompra, t.Estado
FROM TIPO_CAMBIO t JOIN MONEDA m ON m.idMoneda = t.idMoneda
WHERE t.idMoneda = idMoneda AND t.Estado = estado AND t.Fecha BETWEEN fecha1 AND fecha2 ORDER BY t.Fecha //

CREATE PROCEDURE SP_EDITAR_TIPOCAMBIO(idMoneda INT, fecha1 DATE, estado INT)
UPDATE TIPO_CAMBIO t SET t.Estado = estado WHERE t.idMoneda = idMoneda AND t.Fecha = fecha1 //

CREATE PROCEDURE SP_REGISTRAR_TIPOCAMBIO(idMoneda INT, fecha1 DATE, signo VARCHAR(5), valorVenta DECIMAL(10,4), valorCompra DECIMAL(10,4))
INSERT INTO TIPO_CAMBIO (idMoneda, Fecha, Signo, ValorVenta, ValorCompra) VALUES (idMoneda, fecha1, signo, valorVenta, valorCompra) //

-- The current rate: the active rate of the latest date.
CREATE PROCEDURE SP_TIPOCAMBIO_ACTUAL()
SELECT t.idTipoCambio, t.idMoneda, m.Descripcion AS Moneda, t.Fecha, t.Signo, t.ValorVenta, t.ValorCompra
FROM TIPO_CAMBIO t JOIN MONEDA m ON m.idMoneda = t.idMoneda
WHERE t.Estado = 1 ORDER BY t.Fecha DESC, t.idTipoCambio DESC LIMIT 1 //
DELIMITER ;
