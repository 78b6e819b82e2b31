-- Esquema del módulo Informes: cada tabla y columna que el código lee o escribe (SQL Server).
-- Los textos largos y los ficheros son NVARCHAR(MAX) / VARBINARY(MAX).

-- Informes y formatos (sTodoEntero: diseño REPX; memCabeceraPdf/memPiePdf: PDF de cabecera y pie)
CREATE TABLE InformesNew (
    sNombreReport NVARCHAR(100),
    sDescripcion NVARCHAR(255),
    sSql NVARCHAR(MAX),
    sGroupBy NVARCHAR(255),
    sOrderBy NVARCHAR(255),
    sTodoEntero NVARCHAR(MAX),
    sGrupo NVARCHAR(100),
    bFormato BIT DEFAULT 0,
    bNoVerPrecios BIT DEFAULT 0,
    bUtilizaODD BIT DEFAULT 0,
    sColorODD1 NVARCHAR(50),
    sColorODD2 NVARCHAR(50),
    bUtilizaPdfs BIT DEFAULT 0,
    memCabeceraPdf VARBINARY(MAX),
    memPiePdf VARBINARY(MAX)
);

-- Campos de filtraje de cada informe. IdInforme = NombreInforme & CampoReal.
-- TipoCampo: 202 texto, 135 fecha, 11 sí/no, 3 número.
CREATE TABLE InformesClasi (
    IdInforme NVARCHAR(200),
    NombreInforme NVARCHAR(100),
    TablaCampo NVARCHAR(100),
    CampoReal NVARCHAR(100),
    CampoAlias NVARCHAR(100),
    TipoCampo NVARCHAR(10)
);

-- Filtros guardados (idInfoCon lo da el máximo + 1)
CREATE TABLE InformesFiltros (
    idInfoCon INT,
    Informe NVARCHAR(100),
    strFiltro NVARCHAR(MAX),
    strFiltroSql NVARCHAR(MAX)
);

CREATE TABLE InformesEfe (
    idInfoCon INT,
    Informe NVARCHAR(100),
    strFiltro NVARCHAR(MAX),
    strFiltroSql NVARCHAR(MAX)
);

-- Configuración que el programa anfitrión carga al entrar el usuario, y textos del correo
CREATE TABLE ConfiguracionUsuarios (
    numIdUsuario INT,
    strUsuario NVARCHAR(50),
    bNoVerPrecios BIT DEFAULT 0,
    RutaPDF NVARCHAR(255),
    UsuarioEmpresa BIT DEFAULT 0,
    strPresupuesto NVARCHAR(50),
    strPedido NVARCHAR(50),
    strAlbaran NVARCHAR(50),
    strFactura NVARCHAR(50),
    strOrdenRepa NVARCHAR(50),
    strDeVenta NVARCHAR(50),
    strDeCompra NVARCHAR(50),
    strDeAlquiler NVARCHAR(50),
    strAlaAtencion NVARCHAR(100),
    strLeAdjuntamos NVARCHAR(100),
    strSinOtroParti NVARCHAR(100),
    strDepaComercial NVARCHAR(100)
);

CREATE TABLE ConfiguracionGeneral (
    NombreEmpresa NVARCHAR(100),
    NoImprimirCerosDetail BIT DEFAULT 0,
    ImpClausulas BIT DEFAULT 0
);

-- Clientes, proveedores y sus direcciones, contactos y representantes
CREATE TABLE Clientes (
    numCdCliente INT,
    strNombre NVARCHAR(100),
    strPoblacion NVARCHAR(100),
    strEmail NVARCHAR(100),
    dtmFechaAlta DATETIME,
    numRiesgo FLOAT,
    bolBaja BIT DEFAULT 0
);

CREATE TABLE Proveedores (
    numCdProveedor INT,
    strNombre NVARCHAR(100),
    strPoblacion NVARCHAR(100),
    strEmail NVARCHAR(100)
);

CREATE TABLE DomEnvioClien (
    numIdCliente INT,
    strDireccion NVARCHAR(150),
    strPoblacion NVARCHAR(100),
    strEmail NVARCHAR(100)
);

CREATE TABLE DomRecoProv (
    numIdProve INT,
    strDireccion NVARCHAR(150),
    strPoblacion NVARCHAR(100),
    strEmail NVARCHAR(100)
);

CREATE TABLE ConCliente (
    numCdCliente INT,
    strNombre NVARCHAR(100),
    strNumero NVARCHAR(100)
);

CREATE TABLE ConProve (
    numCdProve INT,
    strNombre NVARCHAR(100),
    strNumero NVARCHAR(100)
);

CREATE TABLE Representantes (
    numCdRepresentante INT,
    strNombre NVARCHAR(100),
    strEmail NVARCHAR(100)
);

-- Documentos de venta
CREATE TABLE PreClientes (
    strNumPresupuesto NVARCHAR(20),
    numCdCliente INT,
    strNomCliente NVARCHAR(100),
    dtmFecha DATETIME,
    strObserva NVARCHAR(255),
    numIdEvento INT,
    numTotal FLOAT,
    bolImpresa BIT DEFAULT 0,
    bolEnviado BIT DEFAULT 0
);

CREATE TABLE PedClientes (
    strNumPedido NVARCHAR(20),
    numCdCliente INT,
    strNomCliente NVARCHAR(100),
    dtmFecha DATETIME,
    strObserva NVARCHAR(255),
    numIdEvento INT,
    numTotal FLOAT,
    bolImpresa BIT DEFAULT 0,
    bolEnviado BIT DEFAULT 0
);

CREATE TABLE AlbClientes (
    strNumAlbaran NVARCHAR(20),
    numCdCliente INT,
    strNomCliente NVARCHAR(100),
    dtmFecha DATETIME,
    strObserva NVARCHAR(255),
    numIdEvento INT,
    numTotal FLOAT,
    bolImpresa BIT DEFAULT 0,
    bolEnviado BIT DEFAULT 0
);

CREATE TABLE FacClientes (
    strNumFactura NVARCHAR(20),
    numCdCliente INT,
    strNomCliente NVARCHAR(100),
    dtmFecha DATETIME,
    strObserva NVARCHAR(255),
    numIdEvento INT,
    numTotal FLOAT,
    bolImpresa BIT DEFAULT 0,
    bolEnviado BIT DEFAULT 0
);

-- Documentos de compra
CREATE TABLE PreProveedores (
    strNumPresupuesto NVARCHAR(20),
    numCdProveedor INT,
    strNomProve NVARCHAR(100),
    dtmFecha DATETIME,
    numTotal FLOAT,
    bolImpresa BIT DEFAULT 0,
    bolEnviado BIT DEFAULT 0
);

CREATE TABLE PedProveedores (
    strNumPedido NVARCHAR(20),
    numCdProveedor INT,
    strNomProve NVARCHAR(100),
    dtmFecha DATETIME,
    numTotal FLOAT,
    bolImpresa BIT DEFAULT 0,
    bolEnviado BIT DEFAULT 0
);

CREATE TABLE AlbProveedores (
    strNumAlbaran NVARCHAR(20),
    numCdProveedor INT,
    strNomProve NVARCHAR(100),
    dtmFecha DATETIME,
    numTotal FLOAT,
    bolImpresa BIT DEFAULT 0,
    bolEnviado BIT DEFAULT 0
);

CREATE TABLE FacProveedores (
    strNumFactura NVARCHAR(20),
    numCdProveedor INT,
    strNomProve NVARCHAR(100),
    dtmFecha DATETIME,
    numTotal FLOAT,
    bolImpresa BIT DEFAULT 0,
    bolEnviado BIT DEFAULT 0
);

CREATE TABLE OrdenReparacion (
    strNumOrden NVARCHAR(20),
    numCdCliente INT,
    strNomCliente NVARCHAR(100),
    dtmFecha DATETIME,
    strObserva NVARCHAR(255)
);

-- Líneas de presupuesto (cláusulas y documentos de artículos)
CREATE TABLE ConPreClientes (
    strNumPresupuesto NVARCHAR(20),
    strReferencia NVARCHAR(50),
    strDescripcion NVARCHAR(255),
    numCantidad FLOAT,
    numPrecio FLOAT
);

CREATE TABLE ConPreProveedores (
    strNumPresupuesto NVARCHAR(20),
    strReferencia NVARCHAR(50),
    strDescripcion NVARCHAR(255),
    numCantidad FLOAT,
    numPrecio FLOAT
);

CREATE TABLE Articulos (
    strReferencia NVARCHAR(50),
    strDescripcion NVARCHAR(255),
    strCodFamilia NVARCHAR(20),
    numPrecio FLOAT,
    bAdjuntarDocsEmail BIT DEFAULT 0
);

-- strClausula / strClausulaProve: nombre del informe de cláusulas de la familia
CREATE TABLE Familias (
    strCdFamilia NVARCHAR(20),
    strDescripcion NVARCHAR(100),
    strClausula NVARCHAR(100),
    strClausulaProve NVARCHAR(100)
);

CREATE TABLE CRM_Eventos (
    numID INT,
    strNombreCliente NVARCHAR(100),
    dtmFecha DATETIME
);

-- Ficheros vinculados: strRutaImagen (ruta de un fichero) o memFichero (fichero guardado, con strEXT)
CREATE TABLE Docu_Fotos (
    strTipoDoc NVARCHAR(50),
    strNumDoc NVARCHAR(50),
    strRutaImagen NVARCHAR(255),
    memFichero VARBINARY(MAX),
    strEXT NVARCHAR(10)
);
