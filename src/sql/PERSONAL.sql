-- The lookup tables of the PERSONAL catalog that the program lists; the first column of each is
-- the value that its picker copies.
CREATE TABLE despadu (
    cuit varchar(20),
    Nombre varchar(100)
);

CREATE TABLE Clientes (
    cuit varchar(20),
    Nombre varchar(100)
);

CREATE TABLE Aduana (
    codigo varchar(10),
    descripcion varchar(100)
);

CREATE TABLE STA (
    id varchar(10),
    descripcion varchar(100)
);
