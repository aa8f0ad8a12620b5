-- Customers, their document types and bank accounts, and the banks.
CREATE TABLE TIPODOC (idTipoDoc INT PRIMARY KEY, Descripcion VARCHAR(50) NOT NULL);
CREATE TABLE BANCO (idBanco INT PRIMARY KEY, Nombre VARCHAR(100) NOT NULL, Estado INT NOT NULL DEFAULT 1);
CREATE TABLE CLIENTE (
  Codigo INT AUTO_INCREMENT PRIMARY KEY, TipoDoc INT, NroDoc VARCHAR(20), Nombre VARCHAR(150),
  Direccion VARCHAR(200), Represen VARCHAR(150), Telefono VARCHAR(20), Celular VARCHAR(20),
  Email VARCHAR(100), Estado INT NOT NULL DEFAULT 1);
CREATE TABLE CLIENTE_CUENTA (
  idCuenta INT AUTO_INCREMENT PRIMARY KEY, Codigo INT NOT NULL, CodigoBanco INT, TipoCuenta INT,
  NroCuenta VARCHAR(30) NOT NULL, Estado INT NOT NULL DEFAULT 1);

INSERT INTO TIPODOC VALUES (1, 'DNI'), (2, 'RUC'), (3, 'CARNET DE EXTRANJERIA'), (4, 'PASAPORTE');
INSERT INTO BANCO (idBanco, Nombre) VALUES (1, 'BANCO DE CREDITO'), (2, 'BBVA'), (3, 'INTERBANK'), (4, 'SCOTIABANK'), (5, 'BANCO DE LA NACION');

DELIMITER //
-- TipoFiltro: 1 name, 2 document number; any other number matches every customer.
CREATE PROCEDURE SP_LISTAR_CLIENTE(TipoFiltro INT, Filtro VARCHAR(150), Estado INT)
SELECT c.Codigo, c.TipoDoc, t.Descripcion AS DescTipoDoc, c.NroDoc, c.Nombre, c.Direccion, c.Represen,
       c.Telefono, c.Celular, c.Email, c.Estado
FROM CLIENTE c LEFT JOIN TIPODOC t ON t.idTipoDoc = c.TipoDoc
WHERE c.Estado = Estado
  AND (TipoFiltro NOT IN (1, 2) OR (TipoFiltro = 1 AND c.Nombre LIKE CONCAT('%', Filtro, '%'))
       OR (TipoFiltro = 2 AND c.NroDoc LIKE CONCAT('%', Filtro, '%')))
ORDER BY c.Codigo //

CREATE PROCEDURE SP_REGISTRAR_CLIENTE(TipoDoc INT, NroDoc VARCHAR(20), Nombre VARCHAR(150), Direccion VARCHAR(200),
  Represen VARCHAR(150), Telefono VARCHAR(20), Celular VARCHAR(20), Email VARCHAR(100), Estado INT, OUT Codigo INT)
BEGIN
  INSERT INTO CLIENTE (TipoDoc, NroDoc, Nombre, Direccion, Represen, Telefono, Celular, Email, Estado)
  VALUES (TipoDoc, NroDoc, Nombre, Direccion, Represen, Telefono, Celular, Email, Estado);
  SET Codigo = LAST_INSERT_ID();
END //

CREATE PROCEDURE SP_ACTUALIZAR_CLIENTE(Codigo INT, TipoDoc INT, NroDoc VARCHAR(20), Nombre VARCHAR(150), Direccion VARCHAR(200),
  Represen VARCHAR(150), Telefono VARCHAR(20), Celular VARCHAR(20), Email VARCHAR(100), Estado INT)
UPDATE CLIENTE c SET c.TipoDoc = TipoDoc, c.NroDoc = NroDoc, c.Nombre = Nombre, c.Direccion = Direccion,
  c.Represen = Represen, c.Telefono = Telefono, c.Celular = Celular, c.Email = Email, c.Estado = Estado
WHERE c.Codigo = Codigo //

CREATE PROCEDURE SP_LISTAR_TIPODOC()
SELECT t.idTipoDoc, t.Descripcion FROM TIPODOC t ORDER BY t.idTipoDoc //

CREATE PROCEDURE SP_CAMBIARESTADO_CLIENTE(Codigo INT, Estado INT)
UPDATE CLIENTE c SET c.Estado = Estado WHERE c.Codigo = Codigo //

CREATE PROCEDURE SP_REGISTRAR_NROCUENTA_CLIENTE(Codigo INT, CodigoBanco INT, TipoCuenta INT, NroCuenta VARCHAR(30), Estado INT)
INSERT INTO CLIENTE_CUENTA (Codigo, CodigoBanco, TipoCuenta, NroCuenta, Estado)
VALUES (Codigo, CodigoBanco, TipoCuenta, NroCuenta, Estado) //

CREATE PROCEDURE SP_LISTAR_CUENTAS_CLIENTES(Codigo INT)
SELECT cc.idCuenta, cc.Codigo, cc.CodigoBanco, b.Nombre AS Banco, cc.TipoCuenta, cc.NroCuenta, cc.Estado
FROM CLIENTE_CUENTA cc LEFT JOIN BANCO b ON b.idBanco = cc.CodigoBanco
WHERE cc.Codigo = Codigo AND cc.Estado = 1 ORDER BY cc.idCuenta //

CREATE PROCEDURE SP_REGISTRAR_CLIENTE_CUENTAS(Codigo INT, CodigoBanco INT, TipoCuenta INT, NroCuenta VARCHAR(30))
INSERT INTO CLIENTE_CUENTA (Codigo, CodigoBanco, TipoCuenta, NroCuenta) VALUES (Codigo, CodigoBanco, TipoCuenta, NroCuenta) //

-- Opcion: 1 changes the bank and type of the account NroCuenta; 2 removes it (state 0).
CREATE PROCEDURE SP_EDITAR_CLIENTE_CUENTAS(Opcion INT, NroCuenta VARCHAR(30), Codigo INT, CodigoBanco INT, TipoCuenta INT)
UPDATE CLIENTE_CUENTA cc
SET cc.CodigoBanco = IF(Opcion = 1, CodigoBanco, cc.CodigoBanco), cc.TipoCuenta = IF(Opcion = 1, TipoCuenta, cc.TipoCuenta),
    cc.Estado = IF(Opcion = 2, 0, cc.Estado)
WHERE cc.Codigo = Codigo AND cc.NroCuenta = NroCuenta //

CREATE PROCEDURE SP_LISTAR_BANCO()
SELECT b.idBanco, b.Nombre FROM BANCO b WHERE b.Estado = 1 ORDER BY b.idBanco //
DELIMITER ;
