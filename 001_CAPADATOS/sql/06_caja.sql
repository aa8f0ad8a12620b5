-- Cash registers, their assignment to employees, and their movements. IdOpcion of a movement:
-- 1 opening, 2 income, 3 expense.
CREATE TABLE CAJA (Codigo INT AUTO_INCREMENT PRIMARY KEY, Nombre VARCHAR(100), NombrePC VARCHAR(100), MacPC VARCHAR(50), Estado INT NOT NULL DEFAULT 1);
CREATE TABLE CAJA_ASIGNACION (
  IdAsignacion INT AUTO_INCREMENT PRIMARY KEY, Codigo INT NOT NULL, IdEmpleado INT NOT NULL, Turno VARCHAR(20), FechaRegistro DATE,
  FechaEdicion DATE, Estado INT NOT NULL DEFAULT 1);
CREATE TABLE CAJA_MOVIMIENTO (
  IdMovimiento INT AUTO_INCREMENT PRIMARY KEY, IdEmpleado INT, IdCaja INT, IdCliente INT, FechaRegistro DATE, IdOpcion INT,
  Concepto VARCHAR(200), NroComprobante VARCHAR(20), TipoComprobante VARCHAR(20), FormaPago VARCHAR(50), Importe DECIMAL(12,2),
  Impuesto DECIMAL(12,2), Total DECIMAL(12,2), Observacion VARCHAR(200), Estado INT NOT NULL DEFAULT 1);

DELIMITER //
CREATE PROCEDURE SPR_MOSTRAR_CAJA(Estado INT)
SELECT c.Codigo, c.Nombre, c.NombrePC, c.MacPC, c.Estado FROM CAJA c WHERE c.Estado = Estado ORDER BY c.Codigo //

CREATE PROCEDURE SPR_REGISTRAR_CAJA(Nombre VARCHAR(100), NombrePC VARCHAR(100), MacPC VARCHAR(50), Estado INT)
INSERT INTO CAJA (Nombre, NombrePC, MacPC, Estado) VALUES (Nombre, NombrePC, MacPC, Estado) //

CREATE PROCEDURE SPR_ACTUALIZAR_CAJA(Codigo INT, Nombre VARCHAR(100), NombrePC VARCHAR(100), MacPC VARCHAR(50), Estado INT)
UPDATE CAJA c SET c.Nombre = Nombre, c.NombrePC = NombrePC, c.MacPC = MacPC, c.Estado = Estado WHERE c.Codigo = Codigo //

CREATE PROCEDURE SPR_ELIMINAR_CAJA(Codigo INT, Estado INT)
UPDATE CAJA c SET c.Estado = Estado WHERE c.Codigo = Codigo //

CREATE PROCEDURE SPR_MOSTRAR_CAJA_PC_ASIGNADA(MacPC VARCHAR(50))
SELECT c.Codigo, c.Nombre, c.NombrePC, c.MacPC FROM CAJA c WHERE c.MacPC = MacPC AND c.Estado = 1 //

CREATE PROCEDURE SPR_REGISTRO_ASIGNACION_CAJA(Codigo INT, IdEmpleado INT, Turno VARCHAR(20), FechaRegistro DATE, FechaEdicion DATE, Estado INT)
INSERT INTO CAJA_ASIGNACION (Codigo, IdEmpleado, Turno, FechaRegistro, FechaEdicion, Estado)
VALUES (Codigo, IdEmpleado, Turno, FechaRegistro, FechaEdicion, Estado) //

-- Opcion: 1 the register's assignments, 2 the employee's; any other number, every assignment.
CREATE PROCEDURE SPR_ASIGNACION_HISTORIAL(Opcion INT, Codigo INT, IdEmpleado INT, Estado INT)
SELECT a.IdAsignacion, a.Codigo, c.Nombre AS Caja, a.IdEmpleado, CONCAT(e.Nombre, ' ', e.Apellidos) AS Empleado, a.Turno,
       a.FechaRegistro, a.FechaEdicion, a.Estado
FROM CAJA_ASIGNACION a JOIN CAJA c ON c.Codigo = a.Codigo JOIN EMPLEADO e ON e.Codigo = a.IdEmpleado
WHERE a.Estado = Estado AND (Opcion NOT IN (1, 2) OR (Opcion = 1 AND a.Codigo = Codigo) OR (Opcion = 2 AND a.IdEmpleado = IdEmpleado))
ORDER BY a.IdAsignacion //

CREATE PROCEDURE SPR_LISTA_CAJA_EMPLEADO(Codigo INT)
SELECT a.IdAsignacion, a.IdEmpleado, CONCAT(e.Nombre, ' ', e.Apellidos) AS Empleado, a.Turno
FROM CAJA_ASIGNACION a JOIN EMPLEADO e ON e.Codigo = a.IdEmpleado WHERE a.Codigo = Codigo AND a.Estado = 1 ORDER BY a.IdAsignacion //

CREATE PROCEDURE SPR_ESTADO_CAJA_EMPLEADO(IdAsignacion INT, FechaEdicion DATE, Estado INT)
UPDATE CAJA_ASIGNACION a SET a.FechaEdicion = FechaEdicion, a.Estado = Estado WHERE a.IdAsignacion = IdAsignacion //

-- Sets the state of the employee's assignment to the register and answers the assignment.
CREATE PROCEDURE SPR_ACTUALIZACION_CAJA_EMPLEADO(IdEmpleado INT, Codigo INT, Estado INT)
BEGIN
  UPDATE CAJA_ASIGNACION a SET a.Estado = Estado WHERE a.IdEmpleado = IdEmpleado AND a.Codigo = Codigo;
  SELECT a.IdAsignacion, a.Codigo, a.IdEmpleado, a.Turno, a.Estado FROM CAJA_ASIGNACION a WHERE a.IdEmpleado = IdEmpleado AND a.Codigo = Codigo;
END //

CREATE PROCEDURE SPR_VALIDAR_EMPLEADO_CAJA(Codigo INT, IdEmpleado INT)
SELECT a.IdAsignacion, a.Codigo, a.IdEmpleado, a.Turno FROM CAJA_ASIGNACION a
WHERE a.Codigo = Codigo AND a.IdEmpleado = IdEmpleado AND a.Estado = 1 //

CREATE PROCEDURE SPR_REGISTRAR_CAJA_MOVIMIENTO(IdEmpleado INT, IdCaja INT, IdCliente INT, FechaRegistro DATE, IdOpcion INT,
  Concepto VARCHAR(200), NroComprobante VARCHAR(20), TipoComprobante VARCHAR(20), FormaPago VARCHAR(50), Importe DECIMAL(12,2),
  Impuesto DECIMAL(12,2), Total DECIMAL(12,2), Observacion VARCHAR(200), Estado INT)
INSERT INTO CAJA_MOVIMIENTO (IdEmpleado, IdCaja, IdCliente, FechaRegistro, IdOpcion, Concepto, NroComprobante, TipoComprobante, FormaPago,
  Importe, Impuesto, Total, Observacion, Estado)
VALUES (IdEmpleado, IdCaja, IdCliente, FechaRegistro, IdOpcion, Concepto, NroComprobante, TipoComprobante, FormaPago, Importe, Impuesto,
  Total, Observacion, Estado) //

CREATE PROCEDURE SPR_VALIDAR_APERTURA(FechaRegistro DATE, IdCaja INT, IdEmpleado INT, IdOpcion INT)
SELECT m.IdMovimiento, m.FechaRegistro, m.Total, m.Estado FROM CAJA_MOVIMIENTO m
WHERE m.FechaRegistro = FechaRegistro AND m.IdCaja = IdCaja AND m.IdEmpleado = IdEmpleado AND m.IdOpcion = IdOpcion //

CREATE PROCEDURE SPR_OBTENER_MONTO_MOVIMIENTO(FechaRegistro DATE, IdCaja INT, IdEmpleado INT, IdOpcion INT, Estado INT)
SELECT COUNT(*) AS Movimientos, IFNULL(SUM(m.Importe), 0) AS Importe, IFNULL(SUM(m.Impuesto), 0) AS Impuesto, IFNULL(SUM(m.Total), 0) AS Total
FROM CAJA_MOVIMIENTO m
WHERE m.FechaRegistro = FechaRegistro AND m.IdCaja = IdCaja AND m.IdEmpleado = IdEmpleado AND m.IdOpcion = IdOpcion AND m.Estado = Estado //

CREATE PROCEDURE SPR_ESTADO_CERRAR_CAJA(FechaRegistro DATE, IdCaja INT, IdEmpleado INT, Estado INT)
UPDATE CAJA_MOVIMIENTO m SET m.Estado = Estado
WHERE m.FechaRegistro = FechaRegistro AND m.IdCaja = IdCaja AND m.IdEmpleado = IdEmpleado //

-- Opcion: the IdOpcion of the movements; 0 for every option.
CREATE PROCEDURE SPR_REPORTE_CAJA_DIARIO(FechaRegistro DATE, FechaEdicion DATE, IdEmpleado INT, Codigo INT, Opcion INT)
SELECT m.IdMovimiento, m.FechaRegistro, m.IdOpcion, m.IdCliente, m.Concepto, m.NroComprobante, m.TipoComprobante, m.FormaPago, m.Importe,
       m.Impuesto, m.Total, m.Observacion, m.Estado
FROM CAJA_MOVIMIENTO m
WHERE m.FechaRegistro BETWEEN FechaRegistro AND FechaEdicion AND m.IdEmpleado = IdEmpleado AND m.IdCaja = Codigo AND (Opcion = 0 OR m.IdOpcion = Opcion)
ORDER BY m.FechaRegistro, m.IdMovimiento //

-- Opcion: the IdOpcion of the movements; 0 for every option. One row a register and day.
CREATE PROCEDURE SPR_CAJA_X_EMPLEADO(Opcion INT, IdEmpleado INT)
SELECT m.IdCaja, c.Nombre AS Caja, m.FechaRegistro, COUNT(*) AS Movimientos, SUM(m.Importe) AS Importe, SUM(m.Impuesto) AS Impuesto,
       SUM(m.Total) AS Total
FROM CAJA_MOVIMIENTO m JOIN CAJA c ON c.Codigo = m.IdCaja
WHERE m.IdEmpleado = IdEmpleado AND (Opcion = 0 OR m.IdOpcion = Opcion)
GROUP BY m.IdCaja, c.Nombre, m.FechaRegistro ORDER BY m.FechaRegistro, m.IdCaja //
DELIMITER ;
