-- Base de datos Lavadero de SILavEvbeBex, en T-SQL. En SQL Server: CREATE DATABASE Lavadero, y
-- luego este script en ella.
CREATE TABLE TIPOVEHICULO (
    Id_tVehiculo INT IDENTITY(1,1) PRIMARY KEY,
    Descripcion VARCHAR(30) NOT NULL
);
CREATE TABLE VEHICULO (
    Id_Vehiculo INT IDENTITY(1,1) PRIMARY KEY,
    Placa VARCHAR(6) NOT NULL UNIQUE,
    Marca VARCHAR(30) NOT NULL,
    Propietario VARCHAR(60) NOT NULL,
    Id_Tipo_Vehiculo INT NOT NULL REFERENCES TIPOVEHICULO (Id_tVehiculo),
    Fecha DATE NOT NULL,
    Observacion VARCHAR(200) NOT NULL
);
-- Cargo: 1 lavador, 2 mecanico
CREATE TABLE EMPLEADO (
    Id_Empleado INT IDENTITY(1,1) PRIMARY KEY,
    P_Nombre VARCHAR(30) NOT NULL,
    P_Apellido VARCHAR(30) NOT NULL,
    Cargo INT NOT NULL
);
-- Estado: Pendiente o Finalizado
CREATE TABLE TURNO (
    Id_Turno INT IDENTITY(1,1) PRIMARY KEY,
    Fecha DATETIME NOT NULL,
    Estado VARCHAR(20) NOT NULL,
    Id_Empleado INT NOT NULL REFERENCES EMPLEADO (Id_Empleado),
    Descripcion VARCHAR(200) NOT NULL
);
CREATE TABLE DETALLESERVICIOLAV (
    Id_Servicio INT IDENTITY(1,1) PRIMARY KEY,
    Lavada FLOAT NULL,
    Brillado FLOAT NULL,
    Grafitado FLOAT NULL,
    Motor FLOAT NULL,
    [Full] FLOAT NULL,
    Detalle VARCHAR(200) NOT NULL
);
CREATE TABLE TURNOVEHICULO (
    Id_TTurno INT PRIMARY KEY REFERENCES TURNO (Id_Turno),
    Id_Vehiculo INT NOT NULL REFERENCES VEHICULO (Id_Vehiculo),
    Id_ServicioLav INT NOT NULL REFERENCES DETALLESERVICIOLAV (Id_Servicio)
);
CREATE TABLE DETALLESERVICIOACE (
    Id_Servicio INT IDENTITY(1,1) PRIMARY KEY,
    Costo FLOAT NOT NULL,
    Frecuencia INT NOT NULL,
    PCambio DATE NOT NULL,
    Fecha DATETIME NOT NULL,
    Estado VARCHAR(20) NOT NULL
);
CREATE TABLE EmpleadoAceite (
    Id_ServicioAce INT PRIMARY KEY REFERENCES DETALLESERVICIOACE (Id_Servicio),
    Id_Empleado INT NOT NULL REFERENCES EMPLEADO (Id_Empleado),
    Id_Vehiculo INT NOT NULL REFERENCES VEHICULO (Id_Vehiculo)
);
GO
-- Los turnos de un dia, con el numero de turno primero y la placa cuarta.
CREATE PROCEDURE SM_Vehiculos @Fecha DATE
AS
SELECT T.Id_Turno No, T.Fecha FECHA, TIV.Descripcion TIPO, PLACA, MARCA, PROPIETARIO FROM VEHICULO V
    INNER JOIN TURNOVEHICULO TV ON TV.Id_Vehiculo = V.Id_Vehiculo
    INNER JOIN TURNO T ON T.Id_Turno = TV.Id_TTurno
    INNER JOIN TIPOVEHICULO TIV ON TIV.Id_tVehiculo = V.Id_Tipo_Vehiculo
    WHERE CAST(T.Fecha AS DATE) = @Fecha;
GO
INSERT INTO TIPOVEHICULO (Descripcion) VALUES ('Moto'), ('Motocarro'), ('Automovil'), ('Camioneta');
