-- The tables of the HISTORIAL catalog that the program reads, with the columns it names.
CREATE TABLE CARATULA_CARATULA (
    DESPACHO varchar(30),
    IDENTIFICADOR_PROPIO int,
    COD_ADUANA varchar(10),
    CUIT_DESPACHANTE varchar(20),
    DIVISA_SEGURO varchar(10),
    DIVISA_FLETE varchar(10),
    DIVISA_FOB varchar(10),
    INSCRIPTO_EN_IVA varchar(10),
    DESTINACION varchar(10),
    COMPRADOR_VENDEDOR varchar(100),
    MONTO_SEGURO numeric(18, 2),
    MONTO_FLETE numeric(18, 2),
    MONTO_FOB numeric(18, 2),
    CUIT_IMPO_EXPO varchar(20),
    ADUANA_DESTINO varchar(10),
    PAIS_DESTINO varchar(10),
    CONDICION_VENTA varchar(10)
);

CREATE TABLE CARATULA_INFORMACION_COMPLEMENTARIAS (
    IDN_DESPACHO varchar(30),
    CODIGO varchar(30),
    SUFIJO_DATO_COMP varchar(10),
    VALOR varchar(100)
);

CREATE TABLE CARATULA_BULTOS (
    IDN_DESPACHO varchar(30),
    CODIGO_EMBALAJE varchar(10),
    TIPO_EMBALAJE varchar(10),
    NRO_BULTOS varchar(30),
    CANTIDAD_UNIDAD_MEDIDA numeric(18, 2),
    CANTIDAD_BULTOS_DECLARADOS numeric(18, 2),
    CANTIDAD_DECLARADA numeric(18, 2)
);

CREATE TABLE CARATULA_TERCEROS (
    IDN_DESPACHO varchar(30),
    NRO_DOCUMENTO varchar(20),
    TIPO_DOCUMENTO varchar(10),
    DOMICLIO varchar(100),
    NOMBRE varchar(100)
);

CREATE TABLE CARATULA_DOCUMENTOS (
    IDN_DESPACHO varchar(30),
    CODIGO varchar(10),
    REFERENCIA varchar(100)
);

CREATE TABLE ITEMS_ARTICULOS (
    IDN_DESPACHO varchar(30),
    NRO_ITEM varchar(10),
    CALIDAD_DISTINTA_STANDAR varchar(10),
    PAGO_REGALIAS varchar(10),
    PAIS_ORIGEN varchar(10),
    PAIS_PROCEDENCIA varchar(10),
    TIPO_ITEM varchar(10),
    UNIDAD_DECLARADA varchar(10),
    ESTADO_MERCADERIA varchar(10),
    POSICION_ARANCELARIA varchar(30),
    AJUSTE_A_INCLUIR numeric(18, 2),
    MONTO_SEGURO numeric(18, 2),
    MONTO_FLETE numeric(18, 2),
    MONTO_FOB_DIV numeric(18, 2),
    MONTO_FOB_DOL numeric(18, 2),
    PRECIO_UNITARIO numeric(18, 2),
    PESO_NETO_KGR numeric(18, 2),
    CANTIDAD_DECLARADA numeric(18, 2),
    CANTIDAD_ESTADISTICA numeric(18, 2),
    EXISTENCIA_SUBITEM varchar(10)
);

CREATE TABLE ITEMS_INFORMACION_COMPLEMENTARIAS (
    IDN_DESPACHO varchar(30),
    IDN_ITEM varchar(10),
    CODIGO varchar(30),
    SUFIJO_DATO_COMP varchar(10),
    VALOR varchar(100)
);

CREATE TABLE ITEMS_VENTAJAS (
    IDN_DESPACHO varchar(30),
    IDN_ITEM varchar(10),
    CODIGO varchar(10)
);

CREATE TABLE ITEMS_DOCUMENTOS (
    IDN_DESPACHO varchar(30),
    IDN_ITEM varchar(10),
    CODIGO varchar(10),
    REFERENCIA varchar(100)
);

CREATE TABLE ITEMS_SUBITEMS (
    IDN_DESPACHO varchar(30),
    IDN_ITEM varchar(10),
    NRO_SUBITEM varchar(10),
    SUFIJOS_DE_VALOR varchar(30),
    MONTO_FOB numeric(18, 2),
    CANTIDAD_DECLARADA numeric(18, 2),
    CANTIDAD_DERECHO_ESPECIFICO numeric(18, 2),
    CANTIDAD_ESTADISTICA numeric(18, 2)
);
