-- Stand-in for SQL Server: a sample company database, with only the tables and columns that the program
-- reads. Its documents fall in the month before the set-up: two invoice concepts of model 4, a cancelled
-- invoice, an invoice whose movement has serial numbers and comes from an order (its origin document).
CREATE TABLE dbo.admParametros (CIDEMPRESA int, CNOMBREEMPRESA varchar(150));
CREATE TABLE dbo.admDocumentosModelo (CIDDOCUMENTODE int, CDESCRIPCION varchar(60));
CREATE TABLE dbo.admConceptos (CIDCONCEPTODOCUMENTO int, CCODIGOCONCEPTO varchar(30), CNOMBRECONCEPTO varchar(60), CIDDOCUMENTODE int);
CREATE TABLE dbo.admClientes (CIDCLIENTEPROVEEDOR int, CCODIGOCLIENTE varchar(30));
CREATE TABLE dbo.admAgentes (CIDAGENTE int, CCODIGOAGENTE varchar(30), CNOMBREAGENTE varchar(60));
CREATE TABLE dbo.admProyectos (CIDPROYECTO int, CCODIGOPROYECTO varchar(30), CNOMBREPROYECTO varchar(60));
CREATE TABLE dbo.admAlmacenes (CIDALMACEN int, CCODIGOALMACEN varchar(30), CNOMBREALMACEN varchar(60));
CREATE TABLE dbo.admMonedas (CIDMONEDA int, CPLURAL varchar(60));
CREATE TABLE dbo.admClasificacionesValores (CIDVALORCLASIFICACION int, CVALORCLASIFICACION varchar(60));
CREATE TABLE dbo.admProductos (CIDPRODUCTO int, CCODIGOPRODUCTO varchar(30), CNOMBREPRODUCTO varchar(60),
    CIDVALORCLASIFICACION1 int, CIDVALORCLASIFICACION2 int, CIDVALORCLASIFICACION3 int,
    CIDVALORCLASIFICACION4 int, CIDVALORCLASIFICACION5 int, CIDVALORCLASIFICACION6 int);
CREATE TABLE dbo.admDocumentos (CIDDOCUMENTO int, CIDCONCEPTODOCUMENTO int, CFECHA timestamp, CFOLIO float8,
    CSERIEDOCUMENTO varchar(12), CIDCLIENTEPROVEEDOR int, CRAZONSOCIAL varchar(60), CCANCELADO int,
    CNETO float8, CIMPUESTO1 float8, CTOTAL float8, CIDMONEDA int, CTIPOCAMBIO float8, CIDAGENTE int,
    CIDPROYECTO int, CREFERENCIA varchar(20), COBSERVACIONES text,
    CTEXTOEXTRA1 varchar(50), CTEXTOEXTRA2 varchar(50), CTEXTOEXTRA3 varchar(50));
CREATE TABLE dbo.admMovimientos (CIDMOVIMIENTO int, CIDDOCUMENTO int, CNUMEROMOVIMIENTO float8, CIDPRODUCTO int,
    CIDALMACEN int, CUNIDADES float8, CPRECIO float8, CCOSTOESPECIFICO float8,
    CDESCUENTO1 float8, CDESCUENTO2 float8, CDESCUENTO3 float8, CDESCUENTO4 float8, CDESCUENTO5 float8,
    CNETO float8, CIMPUESTO1 float8, CTOTAL float8, CREFERENCIA varchar(20), CSCMOVTO varchar(50),
    CTEXTOEXTRA1 varchar(50), CTEXTOEXTRA2 varchar(50), CTEXTOEXTRA3 varchar(50), CIDMOVTOORIGEN int);
CREATE TABLE dbo.admMovimientosSerie (CIDMOVIMIENTO int, CIDSERIE int);
CREATE TABLE dbo.admNumerosSerie (CIDSERIE int, CNUMEROSERIE varchar(30));

INSERT INTO dbo.admParametros VALUES (1, 'Comercializadora Ejemplo SA de CV');
INSERT INTO dbo.admDocumentosModelo VALUES (4, 'Factura'), (2, 'Pedido');
INSERT INTO dbo.admConceptos VALUES (3, 'FAC', 'Factura Contado', 4), (4, 'FCR', 'Factura Credito', 4), (1, 'PED', 'Pedido Cliente', 2);
INSERT INTO dbo.admClientes VALUES (1, 'C001'), (2, 'C002');
INSERT INTO dbo.admAgentes VALUES (1, 'AG01', 'Agente Uno');
INSERT INTO dbo.admProyectos VALUES (1, 'PRY1', 'Proyecto Uno');
INSERT INTO dbo.admAlmacenes VALUES (1, '1', 'Almacen General');
INSERT INTO dbo.admMonedas VALUES (1, 'Pesos');
INSERT INTO dbo.admClasificacionesValores VALUES (1, 'Linea A');
INSERT INTO dbo.admProductos VALUES (1, 'P001', 'Producto Uno', 1, 0, 0, 0, 0, 0), (2, 'P002', 'Producto Dos', 0, 0, 0, 0, 0, 0),
    (3, 'P003', 'Producto Con Serie', 0, 0, 0, 0, 0, 0);

INSERT INTO dbo.admDocumentos
SELECT d.id, d.concepto, date_trunc('month', LOCALTIMESTAMP) - interval '1 month' + d.dia * interval '1 day',
       d.folio, d.serie, d.cliente, d.razon, d.cancelado, d.neto, d.iva, d.neto + d.iva, 1, 1, d.agente, d.proyecto,
       d.referencia, d.obs, d.texto1, '', ''
FROM (VALUES (1, 3, 2, 101, 'A', 1, 'Cliente Uno SA', 0, 1000, 152, 1, 0, 'REF101', 'Entrega inmediata', 'Mostrador'),
             (2, 3, 9, 102, 'A', 2, 'Cliente Dos SA', 1, 0, 0, 0, 0, 'REF102', NULL, ''),
             (3, 4, 11, 7, 'B', 1, 'Cliente Uno SA', 0, 2000, 304, 1, 1, 'REF7', 'Con series', ''),
             (4, 1, 1, 55, 'P', 1, 'Cliente Uno SA', 0, 2000, 320, 1, 1, 'PED55', '', ''))
     AS d (id, concepto, dia, folio, serie, cliente, razon, cancelado, neto, iva, agente, proyecto, referencia, obs, texto1);

INSERT INTO dbo.admMovimientos VALUES
    (1, 1, 1, 1, 1, 2, 300, 350, 50, 0, 0, 0, 0, 600, 88, 638, 'M1', '', '', '', '', 0),
    (2, 1, 2, 2, 1, 1, 400, 250, 0, 0, 0, 0, 0, 400, 64, 464, 'M2', '', '', '', '', 0),
    (3, 2, 1, 1, 1, 1, 500, 300, 0, 0, 0, 0, 0, 500, 80, 580, 'M3', '', '', '', '', 0),
    (4, 3, 1, 3, 1, 2, 1000, 1500, 100, 0, 0, 0, 0, 2000, 304, 2204, 'M4', '', '', '', '', 5),
    (5, 4, 1, 3, 1, 2, 1000, 0, 0, 0, 0, 0, 0, 2000, 320, 2320, 'M5', '', '', '', '', 0);
INSERT INTO dbo.admNumerosSerie VALUES (1, 'SN-001'), (2, 'SN-002');
INSERT INTO dbo.admMovimientosSerie VALUES (4, 1), (4, 2);
