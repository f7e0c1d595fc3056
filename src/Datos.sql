-- DrateZo: Access database (Datos.accdb) schema as a SQLite script.
-- Text fields compare case-insensitively, as in Access.
-- Amounts are DOUBLE: the same REAL affinity as REAL, but Mono.Data.Sqlite reads
-- REAL back as Single (7 digits) and DOUBLE as Double, like an Access Double.
-- Dates are DATETIME (text 'yyyy-MM-dd HH:mm:ss'). Hora is the time of day as text.
-- Number fields default to 0, as new Access number fields do.

CREATE TABLE Usuarios (
    Usuario TEXT COLLATE NOCASE,
    Contraseña TEXT COLLATE NOCASE,
    Perfil INTEGER DEFAULT 0
);

CREATE TABLE Parametros (
    Licencia TEXT COLLATE NOCASE,
    Activo TEXT COLLATE NOCASE,
    Web TEXT COLLATE NOCASE,
    Nombre TEXT COLLATE NOCASE,
    Ralvatix TEXT COLLATE NOCASE,
    Cuit TEXT COLLATE NOCASE,
    Dir1 TEXT COLLATE NOCASE,
    Dir2 TEXT COLLATE NOCASE,
    IIBB TEXT COLLATE NOCASE,
    -- printed as it is stored
    InicioAct TEXT COLLATE NOCASE,
    PuntoVta TEXT COLLATE NOCASE,
    Impresora TEXT COLLATE NOCASE,
    IP TEXT COLLATE NOCASE,
    Puerto TEXT COLLATE NOCASE,
    Velocidad TEXT COLLATE NOCASE,
    QR TEXT COLLATE NOCASE,
    Porcentaje DOUBLE DEFAULT 0,
    EnvioInfo TEXT COLLATE NOCASE,
    mailn TEXT COLLATE NOCASE,
    mailc TEXT COLLATE NOCASE,
    mailm TEXT COLLATE NOCASE,
    -- written as the short date text and shown as it is stored
    BackUp TEXT COLLATE NOCASE,
    CollectorId TEXT COLLATE NOCASE,
    AccessToken TEXT COLLATE NOCASE,
    StoreId TEXT COLLATE NOCASE
);

CREATE TABLE Numeradores (
    CierreCaja INTEGER DEFAULT 0
);

-- Vencimiento is compared as text with Now.ToString("s") and written back as text.
CREATE TABLE FactElectronica (
    Token TEXT,
    Sign TEXT,
    Vencimiento TEXT
);

CREATE TABLE Productos (
    IdProducto TEXT COLLATE NOCASE,
    CodigoBarras TEXT COLLATE NOCASE,
    Descripcion TEXT COLLATE NOCASE,
    PrecioPublico DOUBLE DEFAULT 0,
    PrecioProfesional DOUBLE DEFAULT 0,
    PrecioRalvaTix DOUBLE DEFAULT 0,
    CantStock INTEGER DEFAULT 0,
    ControlaStock TEXT COLLATE NOCASE
);

CREATE TABLE ProductosDeposito (
    IdProducto TEXT COLLATE NOCASE,
    CodigoBarras TEXT COLLATE NOCASE,
    Descripcion TEXT COLLATE NOCASE,
    CantStock INTEGER DEFAULT 0
);

CREATE TABLE ActProductos (
    Codigo TEXT COLLATE NOCASE,
    CodigoBarras TEXT COLLATE NOCASE,
    Descripcion TEXT COLLATE NOCASE,
    PrecioPublico DOUBLE DEFAULT 0,
    PrecioProfesional DOUBLE DEFAULT 0
);

CREATE TABLE ZProfesional (
    Codigo TEXT COLLATE NOCASE,
    CodigoBarras TEXT COLLATE NOCASE,
    Descripcion TEXT COLLATE NOCASE,
    PrecioPublico DOUBLE DEFAULT 0,
    PrecioProfesional DOUBLE DEFAULT 0
);

CREATE TABLE ZPublico (
    Codigo TEXT COLLATE NOCASE,
    CodigoBarras TEXT COLLATE NOCASE,
    Descripcion TEXT COLLATE NOCASE,
    PrecioPublico DOUBLE DEFAULT 0,
    PrecioProfesional DOUBLE DEFAULT 0
);

CREATE TABLE Zstock (
    Codigo TEXT COLLATE NOCASE,
    Cantidad INTEGER DEFAULT 0
);

CREATE TABLE MovimientosStock (
    Fecha DATETIME,
    TipoMovimiento TEXT COLLATE NOCASE,
    IdProducto TEXT COLLATE NOCASE,
    Descripcion TEXT COLLATE NOCASE,
    Cantidad INTEGER DEFAULT 0,
    ImporteUnitario DOUBLE DEFAULT 0,
    ImporteTotal DOUBLE DEFAULT 0,
    Bonificado TEXT COLLATE NOCASE,
    Factura TEXT COLLATE NOCASE,
    Usuario TEXT COLLATE NOCASE
);

-- Sale lines. "Select * from ventas" is read by position 0 to 11 in this order.
CREATE TABLE Ventas (
    IdVenta INTEGER DEFAULT 0,
    Fecha DATETIME,
    IdProducto TEXT COLLATE NOCASE,
    Descripcion TEXT COLLATE NOCASE,
    Cantidad INTEGER DEFAULT 0,
    Precio DOUBLE DEFAULT 0,
    Descuento DOUBLE DEFAULT 0,
    Recargo DOUBLE DEFAULT 0,
    PrecioVta DOUBLE DEFAULT 0,
    TipoVenta TEXT COLLATE NOCASE,
    Usuario TEXT COLLATE NOCASE,
    Cliente TEXT COLLATE NOCASE
);

CREATE TABLE VentasPend (
    IdVenta INTEGER DEFAULT 0,
    Fecha DATETIME,
    IdProducto TEXT COLLATE NOCASE,
    Descripcion TEXT COLLATE NOCASE,
    Cantidad INTEGER DEFAULT 0,
    Precio DOUBLE DEFAULT 0,
    Descuento DOUBLE DEFAULT 0,
    Recargo DOUBLE DEFAULT 0,
    PrecioVta DOUBLE DEFAULT 0,
    TipoVenta TEXT COLLATE NOCASE,
    Usuario TEXT COLLATE NOCASE,
    Cliente TEXT COLLATE NOCASE
);

CREATE TABLE VentasEliminadas (
    IdVenta INTEGER DEFAULT 0,
    Fecha DATETIME,
    IdProducto TEXT COLLATE NOCASE,
    Descripcion TEXT COLLATE NOCASE,
    Cantidad INTEGER DEFAULT 0,
    Precio DOUBLE DEFAULT 0,
    Descuento DOUBLE DEFAULT 0,
    Recargo DOUBLE DEFAULT 0,
    PrecioVta DOUBLE DEFAULT 0,
    TipoVenta TEXT COLLATE NOCASE,
    Usuario TEXT COLLATE NOCASE,
    Cliente TEXT COLLATE NOCASE,
    Eliminada DATETIME,
    Usuario2 TEXT COLLATE NOCASE
);

-- One row a sale. TotalDescuento and TotalRecargo are percentages,
-- ImporteDescuento and ImporteRecargo amounts.
CREATE TABLE PagoVentas (
    IdVenta INTEGER DEFAULT 0,
    Fecha DATETIME,
    Hora TEXT COLLATE NOCASE,
    TotalVta DOUBLE DEFAULT 0,
    TotalDescuento DOUBLE DEFAULT 0,
    TotalRecargo DOUBLE DEFAULT 0,
    ImporteDescuento DOUBLE DEFAULT 0,
    ImporteRecargo DOUBLE DEFAULT 0,
    TotalFinal DOUBLE DEFAULT 0,
    PagoEfectivo DOUBLE DEFAULT 0,
    PagoTarjeta DOUBLE DEFAULT 0,
    PagoMercadoPago DOUBLE DEFAULT 0,
    TipoTarjeta TEXT COLLATE NOCASE,
    TipoFact TEXT COLLATE NOCASE,
    NumeroFact TEXT COLLATE NOCASE,
    EntidadTarjeta TEXT COLLATE NOCASE,
    CuponTarjeta TEXT COLLATE NOCASE,
    CuotasTarjeta TEXT COLLATE NOCASE,
    ComentariosMP TEXT COLLATE NOCASE,
    Observaciones TEXT COLLATE NOCASE
);

-- Read by position: 1 IdVenta, 4 Descripcion, 5 TipoCaja, 6 Ingreso, 7 Egreso.
-- Cierre is 'NO' while open, then the closing number.
CREATE TABLE Caja (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    IdVenta INTEGER DEFAULT 0,
    Fecha DATETIME,
    Hora TEXT COLLATE NOCASE,
    Descripcion TEXT COLLATE NOCASE,
    TipoCaja TEXT COLLATE NOCASE,
    Ingreso DOUBLE DEFAULT 0,
    Egreso DOUBLE DEFAULT 0,
    Cierre TEXT COLLATE NOCASE,
    Usuario TEXT COLLATE NOCASE
);

CREATE TABLE CierreCaja (
    Cierre INTEGER DEFAULT 0,
    Fecha DATETIME,
    Hora TEXT COLLATE NOCASE,
    Efectivo DOUBLE DEFAULT 0,
    Tarjeta DOUBLE DEFAULT 0,
    MercadoPago DOUBLE DEFAULT 0,
    Usuario TEXT COLLATE NOCASE
);

-- Voucher codes keep their leading zeros ('001', '096'), so they are text.
CREATE TABLE CompAfip (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    IdVenta INTEGER DEFAULT 0,
    Fecha DATETIME,
    TipoComp TEXT COLLATE NOCASE,
    Neto DOUBLE DEFAULT 0,
    Iva DOUBLE DEFAULT 0,
    Total DOUBLE DEFAULT 0,
    CAE TEXT COLLATE NOCASE,
    VencCAE TEXT COLLATE NOCASE,
    PuntoVta TEXT COLLATE NOCASE,
    NumeroComp TEXT COLLATE NOCASE,
    CodBarras TEXT COLLATE NOCASE,
    TipoDoc TEXT COLLATE NOCASE,
    NumDoc TEXT COLLATE NOCASE,
    ApellidoyNombre TEXT COLLATE NOCASE
);

CREATE TABLE Clientes (
    CodCliente TEXT COLLATE NOCASE,
    DescCliente TEXT COLLATE NOCASE,
    Documento TEXT COLLATE NOCASE,
    Facturacion TEXT COLLATE NOCASE,
    Saldo DOUBLE DEFAULT 0
);

CREATE TABLE ClientesCC (
    IdVenta INTEGER DEFAULT 0,
    CodCliente TEXT COLLATE NOCASE,
    Importe DOUBLE DEFAULT 0
);

-- Shown in a grid whose column 4 (Detalle) fills the width.
CREATE TABLE ClientesLog (
    Id INTEGER PRIMARY KEY AUTOINCREMENT,
    CodCliente TEXT COLLATE NOCASE,
    Fecha DATETIME,
    Hora TEXT COLLATE NOCASE,
    Detalle TEXT COLLATE NOCASE
);

CREATE TABLE TarjetasCredito (
    Descripcion TEXT COLLATE NOCASE,
    Habilitada TEXT COLLATE NOCASE
);

CREATE TABLE TarjetasDebito (
    Descripcion TEXT COLLATE NOCASE,
    Habilitada TEXT COLLATE NOCASE
);

-- The saved query CVentas: sale lines with their payment row and product.
-- BuscarVentas reads it by position: 0 IdVenta, 6 Cantidad, 10 PrecioVta,
-- 12 to 15 the sale's discount and surcharge, 17 to 19 the payments,
-- 24 the product's cost (PrecioRalvaTix), 0 for a line whose product is gone,
-- since the code subtracts it as a number. Fecha is the sale line's date.
CREATE VIEW CVentas AS
SELECT
    V.IdVenta AS IdVenta,
    V.Fecha AS Fecha,
    V.IdProducto AS IdProducto,
    V.Descripcion AS Descripcion,
    V.TipoVenta AS TipoVenta,
    V.Usuario AS Usuario,
    V.Cantidad AS Cantidad,
    V.Precio AS Precio,
    V.Descuento AS Descuento,
    V.Recargo AS Recargo,
    V.PrecioVta AS PrecioVta,
    PV.TotalVta AS TotalVta,
    PV.TotalDescuento AS TotalDescuento,
    PV.TotalRecargo AS TotalRecargo,
    PV.ImporteDescuento AS ImporteDescuento,
    PV.ImporteRecargo AS ImporteRecargo,
    PV.TotalFinal AS TotalFinal,
    PV.PagoEfectivo AS PagoEfectivo,
    PV.PagoTarjeta AS PagoTarjeta,
    PV.PagoMercadoPago AS PagoMercadoPago,
    PV.TipoFact AS TipoFact,
    PV.NumeroFact AS NumeroFact,
    P.CodigoBarras AS CodigoBarras,
    P.ControlaStock AS ControlaStock,
    CAST(COALESCE(P.PrecioRalvaTix, 0) AS DOUBLE) AS PrecioRalvaTix,
    V.Cliente AS Cliente,
    PV.Hora AS Hora,
    PV.TipoTarjeta AS TipoTarjeta,
    PV.EntidadTarjeta AS EntidadTarjeta,
    PV.CuponTarjeta AS CuponTarjeta,
    PV.CuotasTarjeta AS CuotasTarjeta,
    PV.ComentariosMP AS ComentariosMP,
    PV.Observaciones AS Observaciones
FROM Ventas AS V
INNER JOIN PagoVentas AS PV ON PV.IdVenta = V.IdVenta
LEFT JOIN Productos AS P ON P.IdProducto = V.IdProducto;

-- The single rows read as Rows(0). Shop data (Cuit, names, addresses, IVA
-- condition in Velocidad, mail account) is left empty, and so is Licencia.
INSERT INTO Parametros (Licencia, Activo, Web, Nombre, Ralvatix, Cuit, Dir1, Dir2, IIBB, InicioAct,
    PuntoVta, Impresora, IP, Puerto, Velocidad, QR, Porcentaje, EnvioInfo, mailn, mailc, mailm,
    BackUp, CollectorId, AccessToken, StoreId)
VALUES ('', 'SI', 'NO', '', '', '', '', '', '', '',
    '1', 'AFIP ELECTRONICA', '', '1', '', 'SI', 0, 'NO', '', '', '',
    '', '', '', '');

INSERT INTO Numeradores (CierreCaja) VALUES (0);

-- An expired ticket, so the first AFIP request logs in.
INSERT INTO FactElectronica (Token, Sign, Vencimiento) VALUES ('', '', '2000-01-01T00:00:00');
