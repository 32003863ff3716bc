-- ElraVexs: the tables and stored procedures that Request.vb calls, in MariaDB's dialect.
-- Loaded by start.sh as root; it can be loaded again, keeping the data.
CREATE DATABASE IF NOT EXISTS ElraVexs;
USE ElraVexs;

-- The login of the setting "ElraVexs" in src/Web.config.
CREATE USER IF NOT EXISTS 'elravex'@'localhost' IDENTIFIED BY 'elravex';
GRANT EXECUTE ON ElraVexs.* TO 'elravex'@'localhost';

CREATE TABLE IF NOT EXISTS Servicios (
    Id_Servicio INT AUTO_INCREMENT PRIMARY KEY,
    Descripcion VARCHAR(100) NOT NULL UNIQUE,
    Observaciones VARCHAR(500) NULL,
    Activo BOOLEAN NOT NULL,
    Registro VARCHAR(50) NULL
);

CREATE TABLE IF NOT EXISTS Aliados (
    id_aliado INT AUTO_INCREMENT PRIMARY KEY,
    NombreAliado VARCHAR(100) NOT NULL
);

CREATE TABLE IF NOT EXISTS ServiciosxAliado (
    Id_ServxAldo INT AUTO_INCREMENT PRIMARY KEY,
    Id_Servicio INT NOT NULL,
    id_aliado INT NOT NULL,
    Cantidad INT NOT NULL,
    Vigencia_Desde DATETIME NOT NULL,
    Vigencia_Hasta DATETIME NOT NULL,
    Observaciones VARCHAR(500) NULL,
    Registro VARCHAR(50) NULL,
    FOREIGN KEY (Id_Servicio) REFERENCES Servicios (Id_Servicio),
    FOREIGN KEY (id_aliado) REFERENCES Aliados (id_aliado)
);

CREATE TABLE IF NOT EXISTS ServiciosxPax (
    Id_ServxPax INT AUTO_INCREMENT PRIMARY KEY,
    Id_ServxAldo INT NOT NULL,
    Pax VARCHAR(100) NOT NULL,
    Identificacion INT NULL,
    Pasaporte VARCHAR(50) NULL,
    Email VARCHAR(100) NULL,
    Telefono VARCHAR(50) NULL,
    Tkt VARCHAR(50) NULL,
    Nota VARCHAR(500) NULL,
    Localizador_Tkt VARCHAR(50) NULL,
    Fecha_Salida DATETIME NULL,
    Fecha_Llegada DATETIME NULL,
    Cantidad INT NOT NULL,
    Registro VARCHAR(50) NULL,
    Localizador_Serv VARCHAR(50) NULL,
    Fecha_Uso DATETIME NULL,
    FOREIGN KEY (Id_ServxAldo) REFERENCES ServiciosxAliado (Id_ServxAldo)
);

DELIMITER //

-- INT_ERROR is 0 when the service is stored, 1 when it can't be (a repeated name, say).
CREATE OR REPLACE PROCEDURE sp_RegistroServicio(IN SERV_NOMBRE VARCHAR(100), IN SERV_OBSRV VARCHAR(500),
    IN SERV_ACTIVO BOOLEAN, IN SERV_REG VARCHAR(50), OUT INT_ERROR INT)
BEGIN
    DECLARE EXIT HANDLER FOR SQLEXCEPTION SET INT_ERROR = 1;
    INSERT INTO Servicios (Descripcion, Observaciones, Activo, Registro)
        VALUES (SERV_NOMBRE, SERV_OBSRV, SERV_ACTIVO, SERV_REG);
    SET INT_ERROR = 0;
END //

-- ALIADO 0: every service; else the services assigned to that partner.
CREATE OR REPLACE PROCEDURE sp_ListarServicios_Adm(IN ALIADO INT)
BEGIN
    IF ALIADO = 0 THEN
        SELECT Id_Servicio, Descripcion, Observaciones, Activo FROM Servicios ORDER BY Id_Servicio;
    ELSE
        SELECT s.Descripcion, x.Cantidad, x.Vigencia_Desde, x.Vigencia_Hasta, x.Observaciones
            FROM ServiciosxAliado x JOIN Servicios s ON s.Id_Servicio = x.Id_Servicio
            WHERE x.id_aliado = ALIADO ORDER BY x.Id_ServxAldo;
    END IF;
END //

-- ALIADO 0: every partner; else that one.
CREATE OR REPLACE PROCEDURE sp_ListarAliado_Adm(IN ALIADO INT)
BEGIN
    SELECT id_aliado, NombreAliado FROM Aliados WHERE ALIADO = 0 OR id_aliado = ALIADO ORDER BY id_aliado;
END //

-- INT_ERROR is 0 when the assignment is stored, 1 when it can't be (an unknown service or partner).
CREATE OR REPLACE PROCEDURE sp_RegistroServicioxAliado_Adm(IN ID_SERVICIO INT, IN ID_ALIADO INT, IN INT_CANT INT,
    IN OBSERVACION VARCHAR(500), IN REGISTRO VARCHAR(50), IN VIG_DESDE DATETIME, IN VIG_HASTA DATETIME, OUT INT_ERROR INT)
BEGIN
    DECLARE EXIT HANDLER FOR SQLEXCEPTION SET INT_ERROR = 1;
    INSERT INTO ServiciosxAliado (Id_Servicio, id_aliado, Cantidad, Vigencia_Desde, Vigencia_Hasta, Observaciones, Registro)
        VALUES (ID_SERVICIO, ID_ALIADO, INT_CANT, VIG_DESDE, VIG_HASTA, OBSERVACION, REGISTRO);
    SET INT_ERROR = 0;
END //

-- SERVICIOS: the partner's assigned services; SERVICIO_PAX: the passengers registered on them.
CREATE OR REPLACE PROCEDURE sp_ListarServicios_Aldo(IN ALIADO INT, IN SERVICIOS BOOLEAN, IN SERVICIO_PAX BOOLEAN)
BEGIN
    IF SERVICIOS THEN
        SELECT x.Id_ServxAldo, s.Descripcion, x.Cantidad, x.Vigencia_Desde, x.Vigencia_Hasta, x.Observaciones
            FROM ServiciosxAliado x JOIN Servicios s ON s.Id_Servicio = x.Id_Servicio
            WHERE x.id_aliado = ALIADO ORDER BY x.Id_ServxAldo;
    END IF;
    IF SERVICIO_PAX THEN
        SELECT p.Id_ServxPax, p.Id_ServxAldo, s.Descripcion, p.Pax, p.Identificacion, p.Pasaporte, p.Email,
               p.Telefono, p.Tkt, p.Nota, p.Localizador_Tkt, p.Fecha_Salida, p.Fecha_Llegada, p.Cantidad,
               p.Registro, p.Localizador_Serv, p.Fecha_Uso
            FROM ServiciosxPax p JOIN ServiciosxAliado x ON x.Id_ServxAldo = p.Id_ServxAldo
            JOIN Servicios s ON s.Id_Servicio = x.Id_Servicio
            WHERE x.id_aliado = ALIADO ORDER BY p.Id_ServxPax;
    END IF;
END //

-- INT_ERROR is 0 when the passenger's use is stored, 1 when it can't be (an unknown ID_SERVXALDO).
CREATE OR REPLACE PROCEDURE sp_RegistroServicioxPax_Aldo(IN ID_SERVXALDO INT, IN PAX VARCHAR(100), IN IDENTIF INT,
    IN PASAPORTE VARCHAR(50), IN EMAIL VARCHAR(100), IN TELEFONO VARCHAR(50), IN TKT VARCHAR(50), IN NOTA VARCHAR(500),
    IN LOCALIZADOR_Tkt VARCHAR(50), IN FECHA_SALIDA DATETIME, IN FECHA_LLEGADA DATETIME, IN SERV_CANT INT,
    IN REGISTRO VARCHAR(50), IN LOCALIZADOR_Serv VARCHAR(50), IN FECHA_USO DATETIME, OUT INT_ERROR INT)
BEGIN
    DECLARE EXIT HANDLER FOR SQLEXCEPTION SET INT_ERROR = 1;
    INSERT INTO ServiciosxPax (Id_ServxAldo, Pax, Identificacion, Pasaporte, Email, Telefono, Tkt, Nota, Localizador_Tkt,
                               Fecha_Salida, Fecha_Llegada, Cantidad, Registro, Localizador_Serv, Fecha_Uso)
        VALUES (ID_SERVXALDO, PAX, IDENTIF, PASAPORTE, EMAIL, TELEFONO, TKT, NOTA, LOCALIZADOR_Tkt,
                FECHA_SALIDA, FECHA_LLEGADA, SERV_CANT, REGISTRO, LOCALIZADOR_Serv, FECHA_USO);
    SET INT_ERROR = 0;
END //

DELIMITER ;
