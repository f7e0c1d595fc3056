-- MySQL tables of the shop's web database; @WEB@ is replaced by the Web suffix in use (stubs/mariadb).

-- Product lists that MySql Datos uploads from ActProductos (productos, productosmixto, productosmulti).
-- The prices come as the text the program writes them in its culture (es-ES: 1234,5) and are kept so.
CREATE TABLE IF NOT EXISTS productos (
    codigo VARCHAR(50),
    codigobarras VARCHAR(50),
    descripcion VARCHAR(255),
    preciopublico VARCHAR(20),
    precioprofesional VARCHAR(20)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS productosmixto (
    codigo VARCHAR(50),
    codigobarras VARCHAR(50),
    descripcion VARCHAR(255),
    preciopublico VARCHAR(20),
    precioprofesional VARCHAR(20)
) DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS productosmulti (
    codigo VARCHAR(50),
    codigobarras VARCHAR(50),
    descripcion VARCHAR(255),
    preciopublico VARCHAR(20),
    precioprofesional VARCHAR(20)
) DEFAULT CHARSET=utf8mb4;

-- Web stock, emptied and rebuilt from Productos at each "Cierre de Caja" (Caja.Cierre.vb). Prices arrive as dot-decimal
-- text, FechaActualizacion as the program's date text.
CREATE TABLE IF NOT EXISTS Stock@WEB@ (
    IdProducto VARCHAR(50),
    CodigoBarras VARCHAR(50),
    Descripcion VARCHAR(255),
    PrecioPublico DECIMAL(14,2),
    PrecioProfesional DECIMAL(14,2),
    PrecioRalvaTix DECIMAL(14,2),
    CantStock INT,
    FechaActualizacion VARCHAR(30)
) DEFAULT CHARSET=utf8mb4;

-- Web copies of the sale lines and payments (Access Ventas and PagoVentas), one row a line / a sale. BuscarVentas
-- deletes a cancelled sale from both and rewrites the payment when it is changed.
CREATE TABLE IF NOT EXISTS ventas@WEB@ (
    IdVenta INT,
    Fecha VARCHAR(30),
    IdProducto VARCHAR(50),
    Descripcion VARCHAR(255),
    Cantidad INT,
    Precio DECIMAL(14,2),
    Descuento DECIMAL(14,2),
    Recargo DECIMAL(14,2),
    PrecioVta DECIMAL(14,2),
    TipoVenta VARCHAR(50),
    Usuario VARCHAR(50),
    Cliente VARCHAR(50)
);
CREATE TABLE IF NOT EXISTS pagoventas@WEB@ (
    IdVenta INT,
    Fecha VARCHAR(30),
    Hora VARCHAR(20),
    TotalVta DECIMAL(14,2),
    TotalDescuento DECIMAL(14,2),
    TotalRecargo DECIMAL(14,2),
    ImporteDescuento DECIMAL(14,2),
    ImporteRecargo DECIMAL(14,2),
    TotalFinal DECIMAL(14,2),
    PagoEfectivo DECIMAL(14,2),
    PagoTarjeta DECIMAL(14,2),
    PagoMercadoPago DECIMAL(14,2),
    TipoTarjeta VARCHAR(50),
    TipoFact VARCHAR(20),
    NumeroFact VARCHAR(30),
    EntidadTarjeta VARCHAR(255),
    CuponTarjeta VARCHAR(255),
    CuotasTarjeta VARCHAR(255),
    ComentariosMP VARCHAR(255),
    Observaciones VARCHAR(255)
);
-- The shop's server takes table names in any case; MariaDB here tells them apart, so the spelling "PagoVentas" that
-- "Aplicar" writes reaches the same rows through this view.
CREATE OR REPLACE VIEW PagoVentas@WEB@ AS SELECT * FROM pagoventas@WEB@;
