-- Base de datos MySQL/MariaDB del programa de compras e inventario (los formularios .vb).
-- Se carga en una base vacía:  mysql NOMBRE < mariadb.sql
-- Los nombres de tablas y columnas van como los escribe el código (MariaDB en Linux distingue
-- mayúsculas en los nombres de tablas).

SET NAMES utf8mb4;

CREATE TABLE AbrirCajon (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    Fecha DATETIME NOT NULL,
    IdCaja INT,
    IdCajero INT,
    Motivo VARCHAR(100)
) DEFAULT CHARSET=utf8mb4;

-- Las listas de los combos: Id y Nombre.
CREATE TABLE bodegas (
    Id INT PRIMARY KEY,
    Nombre VARCHAR(100) NOT NULL
) DEFAULT CHARSET=utf8mb4;
CREATE TABLE codigomoneda LIKE bodegas;
CREATE TABLE mediospago LIKE bodegas;
CREATE TABLE codigosreferencia LIKE bodegas;

CREATE TABLE productos (
    Codigo VARCHAR(50) PRIMARY KEY,
    Detalle VARCHAR(200),
    Cabys VARCHAR(20),
    Costo DOUBLE NOT NULL DEFAULT 0,
    Utilidad1 DOUBLE NOT NULL DEFAULT 0,
    Utilidad2 DOUBLE NOT NULL DEFAULT 0,
    Utilidad3 DOUBLE NOT NULL DEFAULT 0,
    Tarifa DOUBLE NOT NULL DEFAULT 0,
    Precio1 DOUBLE NOT NULL DEFAULT 0,
    Precio2 DOUBLE NOT NULL DEFAULT 0,
    Precio3 DOUBLE NOT NULL DEFAULT 0,
    Pvp DOUBLE NOT NULL DEFAULT 0,
    Existencia DOUBLE NOT NULL DEFAULT 0,
    Minimo DOUBLE NOT NULL DEFAULT 0,
    Maximo DOUBLE NOT NULL DEFAULT 0,
    Descuento DOUBLE NOT NULL DEFAULT 0,
    Factsinexistencia INT NOT NULL DEFAULT 0,
    Estado INT NOT NULL DEFAULT 1,
    UnidadMedida VARCHAR(20),
    CodigoTarifa VARCHAR(10),
    CodigoImpuesto VARCHAR(10),
    CodigoPs VARCHAR(10),
    IdProveedor INT,
    IdCategoria INT,
    Peso DOUBLE NOT NULL DEFAULT 0,
    Foto VARCHAR(255),
    RegistroMedicamento VARCHAR(100),
    FormaFarmaceutica VARCHAR(100)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE clientes (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    NombreComercial VARCHAR(150),
    Representante VARCHAR(150),
    Cedula VARCHAR(20),
    TipoCedula VARCHAR(20),
    Telefono VARCHAR(30),
    CorreoElectronico VARCHAR(150),
    MedioPago VARCHAR(50),
    Condicion VARCHAR(30),
    Precio VARCHAR(20),
    Plazo VARCHAR(20),
    CreditoMaximo DOUBLE NOT NULL DEFAULT 0,
    Direccion VARCHAR(255),
    Exoneracion TINYINT NOT NULL DEFAULT 0,
    TipoDocumentoEX VARCHAR(20),
    NumeroDocumentoEX VARCHAR(40),
    Articulo VARCHAR(20),
    Inciso VARCHAR(20),
    CodigoInstitucion VARCHAR(20),
    FechaEmisionEX VARCHAR(30),
    TarifaExonerada VARCHAR(10),
    CodigoActividad VARCHAR(20)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE proveedores (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    NombreComercial VARCHAR(150),
    Representante VARCHAR(150),
    Cedula VARCHAR(20),
    TipoCedula VARCHAR(20),
    Telefono VARCHAR(30),
    CorreoElectronico VARCHAR(150),
    MedioPago VARCHAR(50),
    Condicion VARCHAR(30),
    Plazo VARCHAR(20),
    CreditoMaximo DOUBLE NOT NULL DEFAULT 0,
    Direccion VARCHAR(255)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE kardex (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    Fecha DATETIME,
    IdTransaccion INT,
    IdFactura INT,
    Doc VARCHAR(30),
    IdProducto VARCHAR(50),
    Cantidad DOUBLE NOT NULL DEFAULT 0,
    Costo DOUBLE NOT NULL DEFAULT 0,
    Venta DOUBLE NOT NULL DEFAULT 0,
    Total DOUBLE NOT NULL DEFAULT 0,
    Nota VARCHAR(100)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE ajusteinventario (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    Fecha DATETIME,
    Usuario VARCHAR(60),
    Aplicado TINYINT(1) NOT NULL DEFAULT 0,
    Nota TEXT
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE ajusteinventariodetalle (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    IdAjuste INT NOT NULL,
    IdProducto VARCHAR(50) NOT NULL,
    ExistenciaSistema DOUBLE NOT NULL DEFAULT 0,
    ExistenciaFisica DOUBLE NOT NULL DEFAULT 0,
    Diferencia DOUBLE NOT NULL DEFAULT 0
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE compra (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    IdProveedor INT,
    MedioPago VARCHAR(50),
    Fecha DATETIME,
    Hora TIME,
    Condicion VARCHAR(30),
    Estado VARCHAR(30),
    IdCaja INT,
    IdCajero INT,
    SubTotal DECIMAL(18,5) NOT NULL DEFAULT 0,
    DescTotal DECIMAL(18,5) NOT NULL DEFAULT 0,
    Exento DECIMAL(18,5) NOT NULL DEFAULT 0,
    Gravado DECIMAL(18,5) NOT NULL DEFAULT 0,
    ImpVenta DECIMAL(18,5) NOT NULL DEFAULT 0,
    Total DECIMAL(18,5) NOT NULL DEFAULT 0,
    CodigoReferencia VARCHAR(10),
    ClaveReferencia VARCHAR(60),
    CodigoMoneda VARCHAR(10),
    CodigoPago VARCHAR(5),
    Plazo VARCHAR(20),
    Nota VARCHAR(100)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE compradetalle (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    IdCompra INT NOT NULL,
    IdProducto VARCHAR(50) NOT NULL,
    Cantidad DOUBLE NOT NULL DEFAULT 0,
    Precio DOUBLE NOT NULL DEFAULT 0,
    Impuesto DOUBLE NOT NULL DEFAULT 0,
    Descuento DOUBLE NOT NULL DEFAULT 0,
    MontoDescuento DOUBLE NOT NULL DEFAULT 0,
    TotalLinea DOUBLE NOT NULL DEFAULT 0
) DEFAULT CHARSET=utf8mb4;

-- Los demás documentos tienen las columnas de compra y compradetalle; cambia la columna que une
-- cada línea con su documento, y el estimado es de un cliente y no lleva nota.
CREATE TABLE cotizacion LIKE compra;
CREATE TABLE cotizaciondetalle LIKE compradetalle;
ALTER TABLE cotizaciondetalle CHANGE IdCompra IdCotizacion INT NOT NULL;
CREATE TABLE ingreso LIKE compra;
CREATE TABLE ingresodetalle LIKE compradetalle;
ALTER TABLE ingresodetalle CHANGE IdCompra IdIngreso INT NOT NULL;
CREATE TABLE salida LIKE compra;
CREATE TABLE salidadetalle LIKE compradetalle;
ALTER TABLE salidadetalle CHANGE IdCompra IdSalida INT NOT NULL;
CREATE TABLE notacompra LIKE compra;
CREATE TABLE notacompradetalle LIKE compradetalle;
ALTER TABLE notacompradetalle CHANGE IdCompra IdNota INT NOT NULL;
CREATE TABLE estimado LIKE compra;
ALTER TABLE estimado CHANGE IdProveedor IdCliente INT, DROP COLUMN Nota;
CREATE TABLE estimadodetalle LIKE compradetalle;
ALTER TABLE estimadodetalle CHANGE IdCompra IdEstimado INT NOT NULL;

CREATE TABLE abonocompra (
    Id INT AUTO_INCREMENT PRIMARY KEY,
    IdCompra INT NOT NULL,
    Fecha DATETIME,
    TipoDocumento VARCHAR(10),
    IdProveedor INT,
    IdCaja INT,
    IdCajero INT,
    Abono DECIMAL(18,5) NOT NULL DEFAULT 0,
    Saldo DECIMAL(18,5) NOT NULL DEFAULT 0,
    MedioPago VARCHAR(50)
) DEFAULT CHARSET=utf8mb4;

INSERT INTO bodegas (Id, Nombre) VALUES (1, 'Bodega Principal');

INSERT INTO codigomoneda (Id, Nombre) VALUES (1, 'CRC'), (2, 'USD'), (3, 'EUR');

INSERT INTO mediospago (Id, Nombre) VALUES
    (1, 'Efectivo'), (2, 'Tarjeta'), (3, 'Cheque'), (4, 'Transferencia – depósito bancario'),
    (5, 'Recaudado por terceros'), (6, 'Otros');

INSERT INTO codigosreferencia (Id, Nombre) VALUES
    (1, 'Anula documento de referencia'), (2, 'Corrige texto de documento de referencia'),
    (3, 'Corrige monto'), (4, 'Referencia a otro documento'),
    (5, 'Sustituye comprobante provisional por contingencia'), (6, 'Otros');
