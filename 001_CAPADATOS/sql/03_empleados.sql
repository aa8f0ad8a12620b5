-- Employees and their positions; the users are the employees' logins. Machines, the company's
-- data and the software version.
CREATE TABLE CARGO (idCargo INT PRIMARY KEY, Descripcion VARCHAR(50) NOT NULL);
CREATE TABLE EMPLEADO (
  Codigo INT AUTO_INCREMENT PRIMARY KEY, Nombre VARCHAR(100), Apellidos VARCHAR(100), NroDoc VARCHAR(20), Direccion VARCHAR(200),
  Telefono VARCHAR(20), Celular VARCHAR(20), Email VARCHAR(100), Estado INT NOT NULL DEFAULT 1, Cargo INT,
  Usuario VARCHAR(50) UNIQUE, Password VARCHAR(100));
CREATE TABLE MAQUINA (idMaquina INT AUTO_INCREMENT PRIMARY KEY, DireccionFisica VARCHAR(50) NOT NULL, UsuarioPc VARCHAR(100), Hostname VARCHAR(100));
CREATE TABLE EMPRESA (
  idEmpresa INT AUTO_INCREMENT PRIMARY KEY, NomComercial VARCHAR(150), RazonSocial VARCHAR(150), Ruc VARCHAR(20), Tel VARCHAR(20),
  Direccion VARCHAR(200), Ruta VARCHAR(250), Estado INT NOT NULL DEFAULT 1);
CREATE TABLE VERSION_SOFTWARE (idVersion INT PRIMARY KEY, Version VARCHAR(20) NOT NULL, Fecha DATE NOT NULL);

INSERT INTO CARGO VALUES (1, 'ADMINISTRADOR'), (2, 'VENDEDOR'), (3, 'CAJERO'), (4, 'ALMACENERO');
INSERT INTO VERSION_SOFTWARE VALUES (1, '1.0.0', '2026-08-01');

DELIMITER //
-- TipoFiltro: 1 name or surname, 2 document number; any other number matches every employee.
CREATE PROCEDURE SP_LISTAR_EMPLEADO(TipoFiltro INT, Filtro VARCHAR(100), Estado INT)
SELECT e.Codigo, e.Nombre, e.Apellidos, e.NroDoc, e.Direccion, e.Telefono, e.Celular, e.Email, e.Estado, e.Cargo,
       c.Descripcion AS DescCargo, e.Usuario
FROM EMPLEADO e LEFT JOIN CARGO c ON c.idCargo = e.Cargo
WHERE e.Estado = Estado
  AND (TipoFiltro NOT IN (1, 2) OR (TipoFiltro = 1 AND CONCAT(e.Nombre, ' ', e.Apellidos) LIKE CONCAT('%', Filtro, '%'))
       OR (TipoFiltro = 2 AND e.NroDoc LIKE CONCAT('%', Filtro, '%')))
ORDER BY e.Codigo //

CREATE PROCEDURE SP_LISTAR_CARGO()
SELECT c.idCargo, c.Descripcion FROM CARGO c ORDER BY c.idCargo //

CREATE PROCEDURE SP_REGISTRAR_EMPLEADO(Nombre VARCHAR(100), Apellidos VARCHAR(100), NroDoc VARCHAR(20), Direccion VARCHAR(200),
  Telefono VARCHAR(20), Celular VARCHAR(20), Email VARCHAR(100), Estado INT, Cargo INT, Usuario VARCHAR(50), Password VARCHAR(100))
INSERT INTO EMPLEADO (Nombre, Apellidos, NroDoc, Direccion, Telefono, Celular, Email, Estado, Cargo, Usuario, Password)
VALUES (Nombre, Apellidos, NroDoc, Direccion, Telefono, Celular, Email, Estado, Cargo, Usuario, Password) //

CREATE PROCEDURE SP_ACTUALIZAR_EMPLEADO(Codigo INT, Nombre VARCHAR(100), Apellidos VARCHAR(100), NroDoc VARCHAR(20), Direccion VARCHAR(200),
  Telefono VARCHAR(20), Celular VARCHAR(20), Email VARCHAR(100), Estado INT, Cargo INT, Usuario VARCHAR(50), Password VARCHAR(100))
UPDATE EMPLEADO e SET e.Nombre = Nombre, e.Apellidos = Apellidos, e.NroDoc = NroDoc, e.Direccion = Direccion, e.Telefono = Telefono,
  e.Celular = Celular, e.Email = Email, e.Estado = Estado, e.Cargo = Cargo, e.Usuario = Usuario, e.Password = Password
WHERE e.Codigo = Codigo //

CREATE PROCEDURE SP_CAMBIARESTADO_EMPLEADO(Codigo INT, Estado INT)
UPDATE EMPLEADO e SET e.Estado = Estado WHERE e.Codigo = Codigo //

CREATE PROCEDURE SPR_USUARIO(Usuario VARCHAR(50), Contraseña VARCHAR(100))
SELECT e.Codigo, e.Nombre, e.Apellidos, e.Usuario, e.Cargo, c.Descripcion AS DescCargo
FROM EMPLEADO e LEFT JOIN CARGO c ON c.idCargo = e.Cargo
WHERE e.Usuario = Usuario AND BINARY e.Password = BINARY Contraseña AND e.Estado = 1 //

CREATE PROCEDURE SPR_VALIDAR_USUARIO(Usuario VARCHAR(50))
SELECT e.Codigo, e.Nombre, e.Apellidos, e.Usuario, e.Estado FROM EMPLEADO e WHERE e.Usuario = Usuario //

CREATE PROCEDURE SPR_VALIDAR_MAQUINA(DireccionFisica VARCHAR(50))
SELECT m.idMaquina, m.DireccionFisica, m.UsuarioPc, m.Hostname FROM MAQUINA m WHERE m.DireccionFisica = DireccionFisica //

CREATE PROCEDURE SPR_REGISTRAR_MAQUINA(DireccionFisica VARCHAR(50), UsuarioPc VARCHAR(100), Hostname VARCHAR(100))
INSERT INTO MAQUINA (DireccionFisica, UsuarioPc, Hostname) VALUES (DireccionFisica, UsuarioPc, Hostname) //

CREATE PROCEDURE SPR_EMPRESA_REGISTRAR(NomComercial VARCHAR(150), RazonSocial VARCHAR(150), Ruc VARCHAR(20), Tel VARCHAR(20),
  Direccion VARCHAR(200), Ruta VARCHAR(250), Estado INT)
INSERT INTO EMPRESA (NomComercial, RazonSocial, Ruc, Tel, Direccion, Ruta, Estado)
VALUES (NomComercial, RazonSocial, Ruc, Tel, Direccion, Ruta, Estado) //

CREATE PROCEDURE SPR_EMPRESA_LISTAR()
SELECT e.idEmpresa, e.NomComercial, e.RazonSocial, e.Ruc, e.Tel, e.Direccion, e.Ruta, e.Estado
FROM EMPRESA e WHERE e.Estado = 1 ORDER BY e.idEmpresa //

CREATE PROCEDURE SPR_VERSION_SOFTWARE()
SELECT v.idVersion, v.Version, v.Fecha FROM VERSION_SOFTWARE v ORDER BY v.idVersion DESC LIMIT 1 //
DELIMITER ;
