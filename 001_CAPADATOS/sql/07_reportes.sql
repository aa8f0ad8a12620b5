-- Reports over the stored documents between two dates. Sales count the valid invoices and
-- receipts (state 1); purchases the purchase orders.
DELIMITER //
CREATE PROCEDURE SPR_VENTA_CONSULTAR(Fecha1 DATE, Fecha2 DATE)
SELECT v.Tipo, v.NroSerie, v.Numero, v.FechaEmision, c.Nombre AS Cliente, CONCAT(e.Nombre, ' ', e.Apellidos) AS Empleado, v.Total
FROM VENTA v JOIN CLIENTE c ON c.Codigo = v.IdCliente LEFT JOIN EMPLEADO e ON e.Codigo = v.IdEmpleado
WHERE v.Estado = 1 AND v.FechaEmision BETWEEN Fecha1 AND Fecha2 ORDER BY v.FechaEmision, v.Tipo, v.Numero //

CREATE PROCEDURE SPR_VENTAS_X_CLIENTE_HISTORICO(Fecha1 DATE, Fecha2 DATE)
SELECT v.IdCliente, c.Nombre AS Cliente, v.FechaEmision, v.Tipo, v.NroSerie, v.Numero, v.Total
FROM VENTA v JOIN CLIENTE c ON c.Codigo = v.IdCliente
WHERE v.Estado = 1 AND v.FechaEmision BETWEEN Fecha1 AND Fecha2 ORDER BY c.Nombre, v.FechaEmision, v.Numero //

CREATE PROCEDURE SPR_VENTAS_X_CLIENTE_RESUMEN(Fecha1 DATE, Fecha2 DATE)
SELECT v.IdCliente, c.Nombre AS Cliente, COUNT(*) AS Ventas, SUM(v.Total) AS Total
FROM VENTA v JOIN CLIENTE c ON c.Codigo = v.IdCliente
WHERE v.Estado = 1 AND v.FechaEmision BETWEEN Fecha1 AND Fecha2 GROUP BY v.IdCliente, c.Nombre ORDER BY Total DESC, c.Nombre //

CREATE PROCEDURE SPR_VENTAS_X_EMPLEADO_HISTORICO(Fecha1 DATE, Fecha2 DATE)
SELECT v.IdEmpleado, CONCAT(e.Nombre, ' ', e.Apellidos) AS Empleado, v.FechaEmision, v.Tipo, v.NroSerie, v.Numero, v.Total
FROM VENTA v JOIN EMPLEADO e ON e.Codigo = v.IdEmpleado
WHERE v.Estado = 1 AND v.FechaEmision BETWEEN Fecha1 AND Fecha2 ORDER BY Empleado, v.FechaEmision, v.Numero //

CREATE PROCEDURE SPR_VENTAS_X_EMPLEADO_RESUMEN(Fecha1 DATE, Fecha2 DATE)
SELECT v.IdEmpleado, CONCAT(e.Nombre, ' ', e.Apellidos) AS Empleado, COUNT(*) AS Ventas, SUM(v.Total) AS Total
FROM VENTA v JOIN EMPLEADO e ON e.Codigo = v.IdEmpleado
WHERE v.Estado = 1 AND v.FechaEmision BETWEEN Fecha1 AND Fecha2 GROUP BY v.IdEmpleado, Empleado ORDER BY Total DESC, Empleado //

CREATE PROCEDURE SPR_REPORTE_VENTAS_VENDEDOR(FechaInicial DATE, FechaFinal DATE)
SELECT v.IdEmpleado, CONCAT(e.Nombre, ' ', e.Apellidos) AS Vendedor, COUNT(*) AS Ventas, SUM(v.Total) AS Total
FROM VENTA v JOIN EMPLEADO e ON e.Codigo = v.IdEmpleado
WHERE v.Estado = 1 AND v.FechaEmision BETWEEN FechaInicial AND FechaFinal GROUP BY v.IdEmpleado, Vendedor ORDER BY Total DESC, Vendedor //

-- The employees' cash expenses (movements with IdOpcion 3).
CREATE PROCEDURE SPR_GASTOS_EMPLEADOS(Fecha1 DATE, Fecha2 DATE)
SELECT m.IdEmpleado, CONCAT(e.Nombre, ' ', e.Apellidos) AS Empleado, COUNT(*) AS Gastos, SUM(m.Total) AS Total
FROM CAJA_MOVIMIENTO m JOIN EMPLEADO e ON e.Codigo = m.IdEmpleado
WHERE m.IdOpcion = 3 AND m.FechaRegistro BETWEEN Fecha1 AND Fecha2 GROUP BY m.IdEmpleado, Empleado ORDER BY Total DESC //

CREATE PROCEDURE SPR_RANKING_VISITAS_CLIENTE(Fecha1 DATE, Fecha2 DATE)
SELECT v.IdCliente, c.Nombre AS Cliente, COUNT(*) AS Visitas, SUM(v.Total) AS Total
FROM VENTA v JOIN CLIENTE c ON c.Codigo = v.IdCliente
WHERE v.Estado = 1 AND v.FechaEmision BETWEEN Fecha1 AND Fecha2 GROUP BY v.IdCliente, c.Nombre ORDER BY Visitas DESC, c.Nombre //

CREATE PROCEDURE SPR_GRAFICO_VISITAS_DIA(Fecha1 DATE, Fecha2 DATE)
SELECT v.FechaEmision AS Fecha, COUNT(*) AS Visitas
FROM VENTA v WHERE v.Estado = 1 AND v.FechaEmision BETWEEN Fecha1 AND Fecha2 GROUP BY v.FechaEmision ORDER BY v.FechaEmision //

CREATE PROCEDURE SPR_GRAFICO_IMPORTE_X_DIA(Fecha1 DATE, Fecha2 DATE)
SELECT v.FechaEmision AS Fecha, SUM(v.Total) AS Importe
FROM VENTA v WHERE v.Estado = 1 AND v.FechaEmision BETWEEN Fecha1 AND Fecha2 GROUP BY v.FechaEmision ORDER BY v.FechaEmision //

-- opcion: 1 invoices, 2 receipts; any other number, both. Profit: sale amount less quantity times purchase price.
CREATE PROCEDURE SPR_REPORTE_GANANCIA_PRODUCTO(opcion INT, fecha1 DATE, fecha2 DATE)
SELECT d.IdArticulo, a.Descripcion, SUM(d.Cantidad) AS Cantidad, SUM(d.Importe) AS Venta, CAST(SUM(d.Cantidad * a.PrecioCompra) AS DECIMAL(12,2)) AS Costo,
       CAST(SUM(d.Importe) - SUM(d.Cantidad * a.PrecioCompra) AS DECIMAL(12,2)) AS Ganancia
FROM VENTA v JOIN VENTA_DETALLE d ON d.Tipo = v.Tipo AND d.Numero = v.Numero JOIN ARTICULO a ON a.idArticulo = d.IdArticulo
WHERE v.Estado = 1 AND v.FechaEmision BETWEEN fecha1 AND fecha2
  AND (opcion NOT IN (1, 2) OR (opcion = 1 AND v.Tipo = 'FACTURA') OR (opcion = 2 AND v.Tipo = 'BOLETA'))
GROUP BY d.IdArticulo, a.Descripcion ORDER BY Ganancia DESC //

-- Stock of each article at the date: its entries less its exits on the stock card up to then.
CREATE PROCEDURE SPR_STOCK_DETALLADO(Fecha DATE, Cadena VARCHAR(200))
SELECT a.idArticulo, a.Codigo, a.Descripcion,
       SUM(IF(d.OpcionDetalle = 1, d.Cantidad, 0)) AS Entradas, SUM(IF(d.OpcionDetalle = 2, d.Cantidad, 0)) AS Salidas,
       SUM(IF(d.OpcionDetalle = 1, d.Cantidad, -d.Cantidad)) AS Stock
FROM KARDEX k JOIN KARDEX_DETALLE d ON d.Nro_Kardex = k.Nro_Kardex JOIN ARTICULO a ON a.idArticulo = d.idArticulo
WHERE k.Fecha <= Fecha AND a.Descripcion LIKE CONCAT('%', IFNULL(Cadena, ''), '%')
GROUP BY a.idArticulo, a.Codigo, a.Descripcion ORDER BY a.Descripcion //

-- Opcion: 1 entries, 2 exits; any other number, both. Cadena matches the article's description.
CREATE PROCEDURE SPR_MOVIMIENTOS_LISTAR(Opcion INT, Fecha1 DATE, Fecha2 DATE, Cadena VARCHAR(200))
SELECT k.Nro_Kardex, k.Fecha, d.OpcionDetalle, a.Codigo, a.Descripcion, d.Cantidad, d.Saldo, d.precio
FROM KARDEX k JOIN KARDEX_DETALLE d ON d.Nro_Kardex = k.Nro_Kardex JOIN ARTICULO a ON a.idArticulo = d.idArticulo
WHERE k.Fecha BETWEEN Fecha1 AND Fecha2 AND (Opcion NOT IN (1, 2) OR d.OpcionDetalle = Opcion)
  AND a.Descripcion LIKE CONCAT('%', IFNULL(Cadena, ''), '%')
ORDER BY k.Fecha, k.Nro_Kardex, d.Item //

CREATE PROCEDURE SPR_REPORTE_VENTAS_X_CATEGORIA(Fecha1 DATE, Fecha2 DATE)
SELECT l.Codigo, l.Descripcion AS Categoria, SUM(d.Cantidad) AS Cantidad, SUM(d.Importe) AS Total
FROM VENTA v JOIN VENTA_DETALLE d ON d.Tipo = v.Tipo AND d.Numero = v.Numero JOIN ARTICULO a ON a.idArticulo = d.IdArticulo
  JOIN LINEA_ARTICULO l ON l.Codigo = a.idLinea
WHERE v.Estado = 1 AND v.FechaEmision BETWEEN Fecha1 AND Fecha2 GROUP BY l.Codigo, l.Descripcion ORDER BY Total DESC //

CREATE PROCEDURE SPR_VENTAS_X_PRODUCTO(Fecha1 DATE, Fecha2 DATE)
SELECT v.FechaEmision AS Fecha, d.IdArticulo, a.Descripcion, SUM(d.Cantidad) AS Cantidad, SUM(d.Importe) AS Total
FROM VENTA v JOIN VENTA_DETALLE d ON d.Tipo = v.Tipo AND d.Numero = v.Numero JOIN ARTICULO a ON a.idArticulo = d.IdArticulo
WHERE v.Estado = 1 AND v.FechaEmision BETWEEN Fecha1 AND Fecha2 GROUP BY v.FechaEmision, d.IdArticulo, a.Descripcion
ORDER BY v.FechaEmision, a.Descripcion //

CREATE PROCEDURE SPR_REPORTE_REGISTRO_VENTA(KardexFecha1 DATE, KardexFecha2 DATE)
SELECT v.FechaEmision, v.Tipo, v.NroSerie, v.Numero, c.NroDoc, c.Nombre AS Cliente, v.Total
FROM VENTA v JOIN CLIENTE c ON c.Codigo = v.IdCliente
WHERE v.Estado = 1 AND v.FechaEmision BETWEEN KardexFecha1 AND KardexFecha2 ORDER BY v.FechaEmision, v.Tipo, v.Numero //

CREATE PROCEDURE SPR_REPORTE_REGISTRO_COMPRA(KardexFecha1 DATE, KardexFecha2 DATE)
SELECT o.FechaEmision, o.NroSerie, o.NroOC, p.Ruc, p.Nombre AS Proveedor, o.Total
FROM ORDEN_COMPRA o JOIN PROVEEDOR p ON p.IdProveedor = o.IdProveedor
WHERE o.Estado = 1 AND o.FechaEmision BETWEEN KardexFecha1 AND KardexFecha2 ORDER BY o.FechaEmision, o.NroOC //

CREATE PROCEDURE SPR_REPORTE_PROVEEDOR_COMPRAS(FechaInicial DATE, FechaFinal DATE)
SELECT o.IdProveedor, p.Nombre AS Proveedor, COUNT(*) AS Ordenes, SUM(o.Total) AS Total
FROM ORDEN_COMPRA o JOIN PROVEEDOR p ON p.IdProveedor = o.IdProveedor
WHERE o.Estado = 1 AND o.FechaEmision BETWEEN FechaInicial AND FechaFinal GROUP BY o.IdProveedor, p.Nombre ORDER BY Total DESC //

CREATE PROCEDURE SPR_REPORTE_PROVEEDOR_DETALLE_COMPRAS(FechaInicial DATE, FechaFinal DATE)
SELECT p.Nombre AS Proveedor, o.NroOC, o.FechaEmision, a.Descripcion, d.Cantidad, d.Precio, d.Importe
FROM ORDEN_COMPRA o JOIN PROVEEDOR p ON p.IdProveedor = o.IdProveedor JOIN ORDEN_COMPRA_DETALLE d ON d.NroOC = o.NroOC
  JOIN ARTICULO a ON a.idArticulo = d.IdArticulo
WHERE o.Estado = 1 AND o.FechaEmision BETWEEN FechaInicial AND FechaFinal ORDER BY p.Nombre, o.NroOC, d.Item //
DELIMITER ;
