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

-- Web stock, emptied and rebuilt from Productos at each "Cierre de Caja" (Caja.3). Prices arrive as dot-decimal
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
