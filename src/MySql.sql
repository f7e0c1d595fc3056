-- MySQL tables of the shop's web database; @WEB@ is replaced by the Web suffix in use (stubs/mariadb).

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
);
