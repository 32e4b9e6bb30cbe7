-- Esquema y catálogos de Peaje_TKZ_Padron (SQL Server). Se corre sobre esa base:
--   sqlcmd -d Peaje_TKZ_Padron -i db/Padron.sql
-- Las claves de UsuarioTipo y Municipio son texto: frmUsuario elige el renglón de esas listas
-- con el texto de la clave (SelectedValue = row(...).ToString).
CREATE TABLE UsuarioTipo (
    UsuarioTipoID VARCHAR(10) NOT NULL PRIMARY KEY,
    Descripcion NVARCHAR(50) NOT NULL,
    Activo BIT NOT NULL DEFAULT 1
)
GO
CREATE TABLE Usuario (
    UsuarioID INT NOT NULL PRIMARY KEY,
    UsuarioTipoID INT NOT NULL,
    Nombre NVARCHAR(50) NOT NULL,
    ApellidoPaterno NVARCHAR(50) NOT NULL,
    ApellidoMaterno NVARCHAR(50) NOT NULL,
    Contrasena VARCHAR(20) NOT NULL,
    Activo BIT NOT NULL DEFAULT 1
)
GO
CREATE TABLE Residente (
    ResidenteID INT IDENTITY(1,1) PRIMARY KEY,
    Nombre NVARCHAR(50) NOT NULL,
    ApellidoPaterno NVARCHAR(50) NOT NULL,
    ApellidoMaterno NVARCHAR(50) NOT NULL,
    FechaNacimiento VARCHAR(10) NULL,
    Sexo CHAR(1) NULL,
    UsuarioTipoID INT NULL,
    Activo BIT NOT NULL DEFAULT 1
)
GO
CREATE TABLE Domicilio (
    DomicilioID INT IDENTITY(1,1) PRIMARY KEY,
    ResidenteID INT NOT NULL,
    Calle NVARCHAR(100) NULL,
    Exterior INT NULL,
    Interior INT NULL,
    Colonia NVARCHAR(100) NULL,
    EstadoID INT NULL,
    MunicipioID INT NULL,
    Telefono VARCHAR(20) NULL,
    Email VARCHAR(100) NULL,
    Placas NVARCHAR(100) NULL,
    Comprobante NVARCHAR(260) NULL,
    Identificacion NVARCHAR(260) NULL,
    Activo BIT NOT NULL DEFAULT 1
)
GO
CREATE TABLE Municipio (
    MunicipioID VARCHAR(10) NOT NULL PRIMARY KEY,
    EstadoID INT NOT NULL,
    Municipio NVARCHAR(100) NOT NULL
)
GO
CREATE TABLE Carril (
    CarrilID INT NOT NULL PRIMARY KEY,
    EstadoID INT NOT NULL,
    DiasVigencia INT NULL
)
GO
CREATE TABLE TipoTag (
    TipoTagID INT NOT NULL PRIMARY KEY,
    Descripcion NVARCHAR(50) NULL
)
GO
CREATE TABLE Lector (
    LectorID INT NOT NULL PRIMARY KEY,
    Descripcion NVARCHAR(50) NOT NULL
)
GO
CREATE TABLE Autopista (
    CasetaID INT NOT NULL PRIMARY KEY,
    Caseta NVARCHAR(50) NOT NULL
)
GO
CREATE TABLE Dispositivo (
    DispositivoID INT IDENTITY(1,1) PRIMARY KEY,
    Dispositivo VARCHAR(20) NOT NULL,
    SerialSuperior INT NOT NULL DEFAULT 0,
    SerialInferior INT NOT NULL DEFAULT 0,
    Velocidad INT NOT NULL,
    Activo BIT NOT NULL DEFAULT 1
)
GO
CREATE TABLE AsiganacionPadron (
    AsiganacionPadronID INT IDENTITY(1,1) PRIMARY KEY,
    UsuarioID INT NOT NULL,
    TagID BIGINT NOT NULL,
    TipoTagID INT NOT NULL,
    Activo BIT NOT NULL DEFAULT 1,
    Vigencia DATE NOT NULL,
    Usr INT NULL,
    UsrE INT NULL
)
GO
CREATE TABLE PadronNFC (
    PadronNFCID INT IDENTITY(1,1) PRIMARY KEY,
    Folio BIGINT NULL,
    TagID VARCHAR(20) NOT NULL,
    TipoTagID INT NULL,
    CasetaID INT NULL,
    FolioManual BIT NULL,
    UsuarioID INT NULL,
    Fecha DATETIME NOT NULL DEFAULT GETDATE()
)
GO
INSERT INTO UsuarioTipo (UsuarioTipoID, Descripcion, Activo) VALUES ('1', N'Administrador', 1)
INSERT INTO UsuarioTipo (UsuarioTipoID, Descripcion, Activo) VALUES ('3', N'Operador', 1)
INSERT INTO UsuarioTipo (UsuarioTipoID, Descripcion, Activo) VALUES ('4', N'Supervisor', 1)
INSERT INTO UsuarioTipo (UsuarioTipoID, Descripcion, Activo) VALUES ('8', N'Personalizador', 1)
INSERT INTO Usuario (UsuarioID, UsuarioTipoID, Nombre, ApellidoPaterno, ApellidoMaterno, Contrasena, Activo) VALUES (1001, 1, N'ADMINISTRADOR', N'DEL', N'PADRON', '2468', 1)
INSERT INTO TipoTag (TipoTagID, Descripcion) VALUES (97, N'Prepago')
INSERT INTO TipoTag (TipoTagID, Descripcion) VALUES (98, N'Exento')
INSERT INTO TipoTag (TipoTagID, Descripcion) VALUES (99, N'PasadasXDia')
INSERT INTO Lector (LectorID, Descripcion) VALUES (1, N'Lector MIFARE serial')
INSERT INTO Autopista (CasetaID, Caseta) VALUES (1, N'Caseta Principal')
INSERT INTO Dispositivo (Dispositivo, SerialSuperior, SerialInferior, Velocidad, Activo) VALUES ('NFC', 1, 0, 19200, 1)
INSERT INTO Carril (CarrilID, EstadoID, DiasVigencia) VALUES (1, 15, 30)
INSERT INTO Municipio (MunicipioID, EstadoID, Municipio) VALUES ('1', 15, N'Toluca')
INSERT INTO Municipio (MunicipioID, EstadoID, Municipio) VALUES ('2', 15, N'Metepec')
INSERT INTO Municipio (MunicipioID, EstadoID, Municipio) VALUES ('3', 15, N'Zinacantepec')
GO
