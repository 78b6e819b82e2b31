-- Datos de ejemplo para ejemplo/ (se ejecutan después de sql/Informes.sql).
-- Fechas como 'dd/mm/aaaa' (SQL Server con DATEFORMAT dmy, como en el ERP).
-- Diseños REPX en InformesNew.sTodoEntero; PDF de cabecera, pie y ficha técnica como literales 0x.

-- Usuario 1 y configuración general
INSERT INTO ConfiguracionUsuarios (numIdUsuario, strUsuario, bNoVerPrecios, RutaPDF, UsuarioEmpresa,
    strPresupuesto, strPedido, strAlbaran, strFactura, strOrdenRepa, strDeVenta, strDeCompra, strDeAlquiler,
    strAlaAtencion, strLeAdjuntamos, strSinOtroParti, strDepaComercial)
VALUES (1, 'Ana', 0, 'C:\Temp', 1,
    'Presupuesto', NULL, '', 'Factura', NULL, 'de Venta', '', '',
    '', 'Le remitimos', NULL, '');

INSERT INTO ConfiguracionGeneral (NombreEmpresa, NoImprimirCerosDetail, ImpClausulas)
VALUES ('Suministros Ejemplo S.L.', 1, 1);

-- Clientes y proveedores, con direcciones, contactos y representantes
INSERT INTO Clientes (numCdCliente, strNombre, strPoblacion, strEmail, dtmFechaAlta, numRiesgo, bolBaja) VALUES (1, 'Electricidad Levante S.L.', 'Valencia', 'compras@elevante.example', '15/03/2021', 12000, 0);
INSERT INTO Clientes (numCdCliente, strNombre, strPoblacion, strEmail, dtmFechaAlta, numRiesgo, bolBaja) VALUES (2, 'Reformas Turia S.A.', 'Valencia', 'admin@rturia.example', '02/11/2022', 0, 0);
INSERT INTO Clientes (numCdCliente, strNombre, strPoblacion, strEmail, dtmFechaAlta, numRiesgo, bolBaja) VALUES (3, 'Instalaciones Mediterráneo', 'Alicante', 'info@imedit.example', '20/06/2019', 3500.5, 1);
INSERT INTO Clientes (numCdCliente, strNombre, strPoblacion, strEmail, dtmFechaAlta, numRiesgo, bolBaja) VALUES (4, 'Hostal Albufera', 'Sueca', '', '08/01/2024', 800, 0);

INSERT INTO Proveedores (numCdProveedor, strNombre, strPoblacion, strEmail) VALUES (1, 'Material Eléctrico Norte S.A.', 'Bilbao', 'pedidos@menorte.example');
INSERT INTO Proveedores (numCdProveedor, strNombre, strPoblacion, strEmail) VALUES (2, 'Cables del Sur', 'Sevilla', 'ventas@cablesur.example');

INSERT INTO DomEnvioClien (numIdCliente, strDireccion, strPoblacion, strEmail) VALUES (1, 'Pol. Ind. Fuente del Jarro, nave 12', 'Paterna', 'almacen@elevante.example');
INSERT INTO DomEnvioClien (numIdCliente, strDireccion, strPoblacion, strEmail) VALUES (1, 'C/ Colón 4', 'Valencia', '');
INSERT INTO DomEnvioClien (numIdCliente, strDireccion, strPoblacion, strEmail) VALUES (2, 'Av. del Puerto 100', 'Valencia', 'obras@rturia.example');
INSERT INTO DomRecoProv (numIdProve, strDireccion, strPoblacion, strEmail) VALUES (1, 'Pol. Ind. Asua 3', 'Erandio', 'almacen@menorte.example');

INSERT INTO ConCliente (numCdCliente, strNombre, strNumero) VALUES (1, 'Marta Gil', 'marta.gil@elevante.example');
INSERT INTO ConCliente (numCdCliente, strNombre, strNumero) VALUES (1, 'Marta Gil', '963 000 111');
INSERT INTO ConCliente (numCdCliente, strNombre, strNumero) VALUES (2, 'Jorge Ruiz', 'jruiz@rturia.example');
INSERT INTO ConProve (numCdProve, strNombre, strNumero) VALUES (1, 'Iñaki Otxoa', 'iotxoa@menorte.example');

INSERT INTO Representantes (numCdRepresentante, strNombre, strEmail) VALUES (1, 'Pedro Sanz', 'psanz@suministros.example');
INSERT INTO Representantes (numCdRepresentante, strNombre, strEmail) VALUES (2, 'Lucía Vidal', '');

-- Artículos y familias (la familia ELE tiene informe de cláusulas; LAMP-01 adjunta su ficha al correo)
INSERT INTO Familias (strCdFamilia, strDescripcion, strClausula, strClausulaProve) VALUES ('ELE', 'Material eléctrico', 'Cláusulas Eléctricas', '');
INSERT INTO Familias (strCdFamilia, strDescripcion, strClausula, strClausulaProve) VALUES ('SRV', 'Servicios', '', '');
INSERT INTO Articulos (strReferencia, strDescripcion, strCodFamilia, numPrecio, bAdjuntarDocsEmail) VALUES ('LAMP-01', 'Lámpara LED industrial 100 W', 'ELE', 45.5, 1);
INSERT INTO Articulos (strReferencia, strDescripcion, strCodFamilia, numPrecio, bAdjuntarDocsEmail) VALUES ('CABLE-10', 'Cable 3x2,5 mm² (rollo 100 m)', 'ELE', 89.9, 0);
INSERT INTO Articulos (strReferencia, strDescripcion, strCodFamilia, numPrecio, bAdjuntarDocsEmail) VALUES ('PORTES', 'Portes', 'SRV', 0, 0);

-- Documentos: presupuesto P-0001 y factura F-0001 del cliente 1 (la factura viene del evento CRM 1)
INSERT INTO CRM_Eventos (numID, strNombreCliente, dtmFecha) VALUES (1, 'Electricidad Levante - visita de obra', '05/02/2024');

INSERT INTO PreClientes (strNumPresupuesto, numCdCliente, strNomCliente, dtmFecha, strObserva, numIdEvento, numTotal, bolImpresa, bolEnviado)
VALUES ('P-0001', 1, 'Electricidad Levante S.L.', '01/02/2024', 'Ampliación alumbrado nave', 0, 361.8, 0, 0);
INSERT INTO ConPreClientes (strNumPresupuesto, strReferencia, strDescripcion, numCantidad, numPrecio) VALUES ('P-0001', 'LAMP-01', 'Lámpara LED industrial 100 W', 4, 45.5);
INSERT INTO ConPreClientes (strNumPresupuesto, strReferencia, strDescripcion, numCantidad, numPrecio) VALUES ('P-0001', 'CABLE-10', 'Cable 3x2,5 mm² (rollo 100 m)', 2, 89.9);

INSERT INTO FacClientes (strNumFactura, numCdCliente, strNomCliente, dtmFecha, strObserva, numIdEvento, numTotal, bolImpresa, bolEnviado)
VALUES ('F-0001', 1, 'Electricidad Levante S.L.', '10/02/2024', 'Obra nave Paterna', 1, 361.8, 0, 0);

-- Líneas de factura (tabla del ERP que solo lee el subinforme de ejemplo)
CREATE TABLE ConFacClientes (
    strNumFactura NVARCHAR(20),
    numLinea INT,
    strReferencia NVARCHAR(50),
    strDescripcion NVARCHAR(255),
    numCantidad FLOAT,
    numPrecio FLOAT,
    numImporte FLOAT
);
INSERT INTO ConFacClientes (strNumFactura, numLinea, strReferencia, strDescripcion, numCantidad, numPrecio, numImporte) VALUES ('F-0001', 1, 'LAMP-01', 'Lámpara LED industrial 100 W', 4, 45.5, 182);
INSERT INTO ConFacClientes (strNumFactura, numLinea, strReferencia, strDescripcion, numCantidad, numPrecio, numImporte) VALUES ('F-0001', 2, 'CABLE-10', 'Cable 3x2,5 mm² (rollo 100 m)', 2, 89.9, 179.8);
INSERT INTO ConFacClientes (strNumFactura, numLinea, strReferencia, strDescripcion, numCantidad, numPrecio, numImporte) VALUES ('F-0001', 3, 'PORTES', 'Portes', 1, 0, 0);

-- Ficheros: uno vinculado a la factura, uno al evento CRM y la ficha técnica guardada de LAMP-01
INSERT INTO Docu_Fotos (strTipoDoc, strNumDoc, strRutaImagen, memFichero, strEXT) VALUES ('Factura Venta', 'F-0001', 'C:\Temp\Albaran firmado F-0001.pdf', NULL, NULL);
INSERT INTO Docu_Fotos (strTipoDoc, strNumDoc, strRutaImagen, memFichero, strEXT) VALUES ('Eventos_CRM', '1', 'C:\Temp\Fotos visita de obra.jpg', NULL, NULL);
INSERT INTO Docu_Fotos (strTipoDoc, strNumDoc, strRutaImagen, memFichero, strEXT) VALUES ('Articulos', 'LAMP-01', '',
0x255044462D312E340A312030206F626A0A3C3C202F54797065202F436174616C6F67202F5061676573203220302052203E3E0A656E646F626A0A322030206F626A0A3C3C202F54797065202F5061676573202F4B696473205B33203020525D202F436F756E742031203E3E0A656E646F626A0A332030206F626A0A3C3C202F54797065202F50616765202F506172656E74203220302052202F4D65646961426F78205B30203020353935203834325D202F5265736F7572636573203C3C202F466F6E74203C3C202F4631203420302052203E3E203E3E202F436F6E74656E7473203520302052203E3E0A656E646F626A0A342030206F626A0A3C3C202F54797065202F466F6E74202F53756274797065202F5479706531202F42617365466F6E74202F48656C766574696361203E3E0A656E646F626A0A352030206F626A0A3C3C202F4C656E677468203532203E3E0A73747265616D0A4254202F46312031382054662036302037383020546420284669636861207465636E696361204C414D502D30312920546A2045540A656E6473747265616D0A656E646F626A0A787265660A3020360A303030303030303030302036353533352066200A30303030303030303039203030303030206E200A30303030303030303538203030303030206E200A30303030303030313135203030303030206E200A30303030303030323431203030303030206E200A30303030303030333131203030303030206E200A747261696C65720A3C3C202F53697A652036202F526F6F74203120302052203E3E0A7374617274787265660A3431330A2525454F460A, 'pdf');

-- Informe "Listado de clientes" (grupo Clientes): campos de filtraje de cada tipo, un filtro guardado
INSERT INTO InformesNew (sNombreReport, sDescripcion, sSql, sGroupBy, sOrderBy, sGrupo, bFormato, bNoVerPrecios, bUtilizaODD, bUtilizaPdfs, sTodoEntero)
VALUES ('Listado de clientes', 'Clientes con población, alta y riesgo',
'SELECT Clientes.strNombre, Clientes.strPoblacion, Clientes.dtmFechaAlta, Clientes.numRiesgo, Clientes.bolBaja FROM Clientes',
'', 'ORDER BY Clientes.strNombre', 'Clientes', 0, 0, 0, 0,
'<?xml version="1.0" encoding="utf-8"?>
<XtraReportsLayoutSerializer SerializerVersion="17.2.6.0" Ref="1" ControlType="Informes.rptBaseReport, Informes" Name="rptBaseReport" Version="17.2">
  <Bands>
    <Item1 Ref="2" ControlType="ReportHeaderBand" Name="CabeceraInforme" HeightF="55">
      <Controls>
        <Item1 Ref="3" ControlType="XRLabel" Name="lblTitulo" Text="Listado de clientes" LocationFloat="0, 0" SizeF="400, 25" />
        <Item2 Ref="4" ControlType="XRLabel" Name="lblFiltro" Tag="FILTRO" Text="" LocationFloat="0, 28" SizeF="790, 20" />
      </Controls>
    </Item1>
    <Item2 Ref="5" ControlType="PageHeaderBand" Name="CabeceraPagina" HeightF="22">
      <Controls>
        <Item1 Ref="6" ControlType="XRLabel" Name="lblCabNombre" Text="Nombre" LocationFloat="0, 0" SizeF="260, 20" />
        <Item2 Ref="7" ControlType="XRLabel" Name="lblCabPoblacion" Text="Población" LocationFloat="270, 0" SizeF="150, 20" />
        <Item3 Ref="8" ControlType="XRLabel" Name="lblCabAlta" Text="Alta" LocationFloat="430, 0" SizeF="100, 20" />
        <Item4 Ref="9" ControlType="XRLabel" Name="lblCabRiesgo" Text="Riesgo" LocationFloat="540, 0" SizeF="110, 20" />
        <Item5 Ref="10" ControlType="XRLabel" Name="lblCabBaja" Text="Baja" LocationFloat="660, 0" SizeF="60, 20" />
      </Controls>
    </Item2>
    <Item3 Ref="11" ControlType="DetailBand" Name="Detalle" HeightF="22">
      <Controls>
        <Item1 Ref="12" ControlType="XRLabel" Name="lblNombre" TextFormatString="{0}" LocationFloat="0, 0" SizeF="260, 20">
          <DataBindings>
            <Item1 Ref="13" PropertyName="Text" DataMember="strNombre" FormatString="{0}" />
          </DataBindings>
        </Item1>
        <Item2 Ref="14" ControlType="XRLabel" Name="lblPoblacion" TextFormatString="{0}" LocationFloat="270, 0" SizeF="150, 20">
          <DataBindings>
            <Item1 Ref="15" PropertyName="Text" DataMember="strPoblacion" FormatString="{0}" />
          </DataBindings>
        </Item2>
        <Item3 Ref="16" ControlType="XRLabel" Name="lblAlta" TextFormatString="{0:dd/MM/yyyy}" LocationFloat="430, 0" SizeF="100, 20">
          <DataBindings>
            <Item1 Ref="17" PropertyName="Text" DataMember="dtmFechaAlta" FormatString="{0:dd/MM/yyyy}" />
          </DataBindings>
        </Item3>
        <Item4 Ref="18" ControlType="XRLabel" Name="lblRiesgo" Tag="NOCEROS" TextFormatString="{0:n2}" LocationFloat="540, 0" SizeF="110, 20">
          <DataBindings>
            <Item1 Ref="19" PropertyName="Text" DataMember="numRiesgo" FormatString="{0:n2}" />
          </DataBindings>
        </Item4>
        <Item5 Ref="20" ControlType="XRLabel" Name="lblBaja" TextFormatString="{0}" LocationFloat="660, 0" SizeF="60, 20">
          <DataBindings>
            <Item1 Ref="21" PropertyName="Text" DataMember="bolBaja" FormatString="{0}" />
          </DataBindings>
        </Item5>
      </Controls>
    </Item3>
  </Bands>
</XtraReportsLayoutSerializer>');

INSERT INTO InformesClasi (IdInforme, NombreInforme, TablaCampo, CampoReal, CampoAlias, TipoCampo) VALUES ('Listado de clientesstrNombre', 'Listado de clientes', 'Clientes', 'strNombre', 'Nombre', '202');
INSERT INTO InformesClasi (IdInforme, NombreInforme, TablaCampo, CampoReal, CampoAlias, TipoCampo) VALUES ('Listado de clientesstrPoblacion', 'Listado de clientes', 'Clientes', 'strPoblacion', 'Población', '202');
INSERT INTO InformesClasi (IdInforme, NombreInforme, TablaCampo, CampoReal, CampoAlias, TipoCampo) VALUES ('Listado de clientesnumRiesgo', 'Listado de clientes', 'Clientes', 'numRiesgo', 'Riesgo', '3');
INSERT INTO InformesClasi (IdInforme, NombreInforme, TablaCampo, CampoReal, CampoAlias, TipoCampo) VALUES ('Listado de clientesdtmFechaAlta', 'Listado de clientes', 'Clientes', 'dtmFechaAlta', 'Fecha de alta', '135');
INSERT INTO InformesClasi (IdInforme, NombreInforme, TablaCampo, CampoReal, CampoAlias, TipoCampo) VALUES ('Listado de clientesbolBaja', 'Listado de clientes', 'Clientes', 'bolBaja', 'De baja', '11');

INSERT INTO InformesFiltros (idInfoCon, Informe, strFiltro, strFiltroSql) VALUES (1, 'Listado de clientes', 'Población igual a Valencia', 'Clientes.strPoblacion =´Valencia´');
INSERT INTO InformesEfe (idInfoCon, Informe, strFiltro, strFiltroSql) VALUES (1, 'Listado de clientes', 'De baja igual a No', 'Clientes.bolBaja=0');

-- Formato "Factura" (grupo Factura de Ventas): filas en cebra, subinforme de líneas, total NOCEROS y firma a elegir (lblFirma).
-- El subinforme se llama como su fila de InformesNew: sub_<columna del subinforme>_<columna de la fila actual>.
INSERT INTO InformesNew (sNombreReport, sDescripcion, sSql, sGroupBy, sOrderBy, sGrupo, bFormato, bNoVerPrecios, bUtilizaODD, sColorODD1, sColorODD2, bUtilizaPdfs, sTodoEntero)
VALUES ('Factura', 'Factura con líneas',
'SELECT FacClientes.strNumFactura, FacClientes.dtmFecha, FacClientes.strNomCliente, FacClientes.strObserva, FacClientes.numTotal FROM FacClientes',
'', 'ORDER BY FacClientes.strNumFactura', 'Factura de Ventas', 1, 0, 1, 'White', '221,235,247', 0,
'<?xml version="1.0" encoding="utf-8"?>
<XtraReportsLayoutSerializer SerializerVersion="17.2.6.0" Ref="1" ControlType="Informes.rptBaseReport, Informes" Name="rptBaseReport" Version="17.2">
  <Bands>
    <Item1 Ref="2" ControlType="ReportHeaderBand" Name="CabeceraInforme" HeightF="30">
      <Controls>
        <Item1 Ref="3" ControlType="XRLabel" Name="lblTitulo" Text="FACTURA" LocationFloat="0, 0" SizeF="300, 25" />
      </Controls>
    </Item1>
    <Item2 Ref="4" ControlType="DetailBand" Name="Detalle" HeightF="200">
      <Controls>
        <Item1 Ref="5" ControlType="XRLabel" Name="lblNumFactura" TextFormatString="{0}" LocationFloat="0, 0" SizeF="150, 20">
          <DataBindings>
            <Item1 Ref="6" PropertyName="Text" DataMember="strNumFactura" FormatString="{0}" />
          </DataBindings>
        </Item1>
        <Item2 Ref="7" ControlType="XRLabel" Name="lblFecha" TextFormatString="{0:dd/MM/yyyy}" LocationFloat="160, 0" SizeF="100, 20">
          <DataBindings>
            <Item1 Ref="8" PropertyName="Text" DataMember="dtmFecha" FormatString="{0:dd/MM/yyyy}" />
          </DataBindings>
        </Item2>
        <Item3 Ref="9" ControlType="XRLabel" Name="lblCliente" TextFormatString="{0}" LocationFloat="270, 0" SizeF="300, 20">
          <DataBindings>
            <Item1 Ref="10" PropertyName="Text" DataMember="strNomCliente" FormatString="{0}" />
          </DataBindings>
        </Item3>
        <Item4 Ref="11" ControlType="XRLabel" Name="lblObserva" TextFormatString="{0}" LocationFloat="0, 25" SizeF="570, 20">
          <DataBindings>
            <Item1 Ref="12" PropertyName="Text" DataMember="strObserva" FormatString="{0}" />
          </DataBindings>
        </Item4>
        <Item5 Ref="13" ControlType="XRSubreport" Name="subFacLineas_strNumFactura_strNumFactura" LocationFloat="0, 50" SizeF="790, 120" />
        <Item6 Ref="14" ControlType="XRLabel" Name="lblTextoTotal" Text="Total" LocationFloat="540, 175" SizeF="100, 20" />
        <Item8 Ref="17" ControlType="XRLabel" Name="lblFirma" Text="Firma" LocationFloat="0, 175" SizeF="200, 20" />
        <Item7 Ref="15" ControlType="XRLabel" Name="lblTotal" Tag="NOCEROS" TextFormatString="{0:n2}" LocationFloat="650, 175" SizeF="110, 20">
          <DataBindings>
            <Item1 Ref="16" PropertyName="Text" DataMember="numTotal" FormatString="{0:n2}" />
          </DataBindings>
        </Item7>
      </Controls>
    </Item2>
  </Bands>
</XtraReportsLayoutSerializer>');

-- Subinforme de líneas: WHERE strNumFactura = strNumFactura de la factura; Precio e Importe NOCEROS (Portes sale en blanco)
INSERT INTO InformesNew (sNombreReport, sDescripcion, sSql, sGroupBy, sOrderBy, sGrupo, bFormato, bNoVerPrecios, bUtilizaODD, bUtilizaPdfs, sTodoEntero)
VALUES ('subFacLineas_strNumFactura_strNumFactura', 'Líneas de factura (subinforme)',
'SELECT strReferencia, strDescripcion, numCantidad, numPrecio, numImporte FROM ConFacClientes',
'', 'ORDER BY numLinea', 'Subinformes', 0, 0, 0, 0,
'<?xml version="1.0" encoding="utf-8"?>
<XtraReportsLayoutSerializer SerializerVersion="17.2.6.0" Ref="1" ControlType="Informes.rptBaseReport, Informes" Name="rptBaseReport" Version="17.2">
  <Bands>
    <Item1 Ref="2" ControlType="ReportHeaderBand" Name="CabeceraInforme" HeightF="22">
      <Controls>
        <Item1 Ref="3" ControlType="XRLabel" Name="lblCabReferencia" Text="Referencia" LocationFloat="0, 0" SizeF="100, 20" />
        <Item2 Ref="4" ControlType="XRLabel" Name="lblCabDescripcion" Text="Descripción" LocationFloat="110, 0" SizeF="300, 20" />
        <Item3 Ref="5" ControlType="XRLabel" Name="lblCabCantidad" Text="Cantidad" LocationFloat="420, 0" SizeF="100, 20" />
        <Item4 Ref="6" ControlType="XRLabel" Name="lblCabPrecio" Text="Precio" LocationFloat="530, 0" SizeF="100, 20" />
        <Item5 Ref="7" ControlType="XRLabel" Name="lblCabImporte" Text="Importe" LocationFloat="640, 0" SizeF="110, 20" />
      </Controls>
    </Item1>
    <Item2 Ref="8" ControlType="DetailBand" Name="Detalle" HeightF="22">
      <Controls>
        <Item1 Ref="9" ControlType="XRLabel" Name="lblReferencia" TextFormatString="{0}" LocationFloat="0, 0" SizeF="100, 20">
          <DataBindings>
            <Item1 Ref="10" PropertyName="Text" DataMember="strReferencia" FormatString="{0}" />
          </DataBindings>
        </Item1>
        <Item2 Ref="11" ControlType="XRLabel" Name="lblDescripcion" TextFormatString="{0}" LocationFloat="110, 0" SizeF="300, 20">
          <DataBindings>
            <Item1 Ref="12" PropertyName="Text" DataMember="strDescripcion" FormatString="{0}" />
          </DataBindings>
        </Item2>
        <Item3 Ref="13" ControlType="XRLabel" Name="lblCantidad" Tag="NOCEROS" TextFormatString="{0:n2}" LocationFloat="420, 0" SizeF="100, 20">
          <DataBindings>
            <Item1 Ref="14" PropertyName="Text" DataMember="numCantidad" FormatString="{0:n2}" />
          </DataBindings>
        </Item3>
        <Item4 Ref="15" ControlType="XRLabel" Name="lblPrecio" Tag="NOCEROS" TextFormatString="{0:n2}" LocationFloat="530, 0" SizeF="100, 20">
          <DataBindings>
            <Item1 Ref="16" PropertyName="Text" DataMember="numPrecio" FormatString="{0:n2}" />
          </DataBindings>
        </Item4>
        <Item5 Ref="17" ControlType="XRLabel" Name="lblImporte" Tag="NOCEROS" TextFormatString="{0:n2}" LocationFloat="640, 0" SizeF="110, 20">
          <DataBindings>
            <Item1 Ref="18" PropertyName="Text" DataMember="numImporte" FormatString="{0:n2}" />
          </DataBindings>
        </Item5>
      </Controls>
    </Item2>
  </Bands>
</XtraReportsLayoutSerializer>');

-- Formato "Factura con cabecera" (grupo Factura de Ventas): al enviar el PDF lleva delante y detrás los PDF guardados
INSERT INTO InformesNew (sNombreReport, sDescripcion, sSql, sGroupBy, sOrderBy, sGrupo, bFormato, bNoVerPrecios, bUtilizaODD, bUtilizaPdfs, memCabeceraPdf, memPiePdf, sTodoEntero)
VALUES ('Factura con cabecera', 'Factura con páginas de cabecera y pie en PDF',
'SELECT FacClientes.strNumFactura, FacClientes.strNomCliente, ConFacClientes.strDescripcion, ConFacClientes.numImporte FROM FacClientes INNER JOIN ConFacClientes ON FacClientes.strNumFactura = ConFacClientes.strNumFactura',
'', 'ORDER BY ConFacClientes.numLinea', 'Factura de Ventas', 1, 0, 0, 1,
0x255044462D312E340A312030206F626A0A3C3C202F54797065202F436174616C6F67202F5061676573203220302052203E3E0A656E646F626A0A322030206F626A0A3C3C202F54797065202F5061676573202F4B696473205B33203020525D202F436F756E742031203E3E0A656E646F626A0A332030206F626A0A3C3C202F54797065202F50616765202F506172656E74203220302052202F4D65646961426F78205B30203020353935203834325D202F5265736F7572636573203C3C202F466F6E74203C3C202F4631203420302052203E3E203E3E202F436F6E74656E7473203520302052203E3E0A656E646F626A0A342030206F626A0A3C3C202F54797065202F466F6E74202F53756274797065202F5479706531202F42617365466F6E74202F48656C766574696361203E3E0A656E646F626A0A352030206F626A0A3C3C202F4C656E677468203636203E3E0A73747265616D0A4254202F463120313820546620363020373830205464202853756D696E697374726F7320456A656D706C6F20532E4C2E202D2043616265636572612920546A2045540A656E6473747265616D0A656E646F626A0A787265660A3020360A303030303030303030302036353533352066200A30303030303030303039203030303030206E200A30303030303030303538203030303030206E200A30303030303030313135203030303030206E200A30303030303030323431203030303030206E200A30303030303030333131203030303030206E200A747261696C65720A3C3C202F53697A652036202F526F6F74203120302052203E3E0A7374617274787265660A3432370A2525454F460A,
0x255044462D312E340A312030206F626A0A3C3C202F54797065202F436174616C6F67202F5061676573203220302052203E3E0A656E646F626A0A322030206F626A0A3C3C202F54797065202F5061676573202F4B696473205B33203020525D202F436F756E742031203E3E0A656E646F626A0A332030206F626A0A3C3C202F54797065202F50616765202F506172656E74203220302052202F4D65646961426F78205B30203020353935203834325D202F5265736F7572636573203C3C202F466F6E74203C3C202F4631203420302052203E3E203E3E202F436F6E74656E7473203520302052203E3E0A656E646F626A0A342030206F626A0A3C3C202F54797065202F466F6E74202F53756274797065202F5479706531202F42617365466F6E74202F48656C766574696361203E3E0A656E646F626A0A352030206F626A0A3C3C202F4C656E677468203635203E3E0A73747265616D0A4254202F4631203138205466203630203738302054642028436F6E646963696F6E6573206465207061676F3A2033302064696173202D205069652920546A2045540A656E6473747265616D0A656E646F626A0A787265660A3020360A303030303030303030302036353533352066200A30303030303030303039203030303030206E200A30303030303030303538203030303030206E200A30303030303030313135203030303030206E200A30303030303030323431203030303030206E200A30303030303030333131203030303030206E200A747261696C65720A3C3C202F53697A652036202F526F6F74203120302052203E3E0A7374617274787265660A3432360A2525454F460A,
'<?xml version="1.0" encoding="utf-8"?>
<XtraReportsLayoutSerializer SerializerVersion="17.2.6.0" Ref="1" ControlType="Informes.rptBaseReport, Informes" Name="rptBaseReport" Version="17.2">
  <Bands>
    <Item1 Ref="2" ControlType="ReportHeaderBand" Name="CabeceraInforme" HeightF="30">
      <Controls>
        <Item1 Ref="3" ControlType="XRLabel" Name="lblTitulo" Text="FACTURA" LocationFloat="0, 0" SizeF="150, 25" />
        <Item2 Ref="4" ControlType="XRLabel" Name="lblNumFactura" TextFormatString="{0}" LocationFloat="160, 0" SizeF="150, 25">
          <DataBindings>
            <Item1 Ref="5" PropertyName="Text" DataMember="strNumFactura" FormatString="{0}" />
          </DataBindings>
        </Item2>
        <Item3 Ref="6" ControlType="XRLabel" Name="lblCliente" TextFormatString="{0}" LocationFloat="320, 0" SizeF="300, 25">
          <DataBindings>
            <Item1 Ref="7" PropertyName="Text" DataMember="strNomCliente" FormatString="{0}" />
          </DataBindings>
        </Item3>
      </Controls>
    </Item1>
    <Item2 Ref="8" ControlType="DetailBand" Name="Detalle" HeightF="22">
      <Controls>
        <Item1 Ref="9" ControlType="XRLabel" Name="lblDescripcion" TextFormatString="{0}" LocationFloat="0, 0" SizeF="400, 20">
          <DataBindings>
            <Item1 Ref="10" PropertyName="Text" DataMember="strDescripcion" FormatString="{0}" />
          </DataBindings>
        </Item1>
        <Item2 Ref="11" ControlType="XRLabel" Name="lblImporte" Tag="NOCEROS" TextFormatString="{0:n2}" LocationFloat="410, 0" SizeF="110, 20">
          <DataBindings>
            <Item1 Ref="12" PropertyName="Text" DataMember="numImporte" FormatString="{0:n2}" />
          </DataBindings>
        </Item2>
      </Controls>
    </Item2>
  </Bands>
</XtraReportsLayoutSerializer>');

-- Formato "Presupuesto" (grupo Presupuesto de Ventas): al enviarlo por correo se añaden las cláusulas de la familia ELE
-- y la ficha técnica de LAMP-01
INSERT INTO InformesNew (sNombreReport, sDescripcion, sSql, sGroupBy, sOrderBy, sGrupo, bFormato, bNoVerPrecios, bUtilizaODD, bUtilizaPdfs, sTodoEntero)
VALUES ('Presupuesto', 'Presupuesto con líneas',
'SELECT PreClientes.strNumPresupuesto, PreClientes.dtmFecha, PreClientes.strNomCliente, ConPreClientes.strDescripcion, ConPreClientes.numCantidad, ConPreClientes.numPrecio FROM PreClientes INNER JOIN ConPreClientes ON PreClientes.strNumPresupuesto = ConPreClientes.strNumPresupuesto',
'', '', 'Presupuesto de Ventas', 1, 0, 0, 0,
'<?xml version="1.0" encoding="utf-8"?>
<XtraReportsLayoutSerializer SerializerVersion="17.2.6.0" Ref="1" ControlType="Informes.rptBaseReport, Informes" Name="rptBaseReport" Version="17.2">
  <Bands>
    <Item1 Ref="2" ControlType="ReportHeaderBand" Name="CabeceraInforme" HeightF="30">
      <Controls>
        <Item1 Ref="3" ControlType="XRLabel" Name="lblTitulo" Text="PRESUPUESTO" LocationFloat="0, 0" SizeF="150, 25" />
        <Item2 Ref="4" ControlType="XRLabel" Name="lblNumero" TextFormatString="{0}" LocationFloat="160, 0" SizeF="100, 25">
          <DataBindings>
            <Item1 Ref="5" PropertyName="Text" DataMember="strNumPresupuesto" FormatString="{0}" />
          </DataBindings>
        </Item2>
        <Item3 Ref="6" ControlType="XRLabel" Name="lblFecha" TextFormatString="{0:dd/MM/yyyy}" LocationFloat="270, 0" SizeF="100, 25">
          <DataBindings>
            <Item1 Ref="7" PropertyName="Text" DataMember="dtmFecha" FormatString="{0:dd/MM/yyyy}" />
          </DataBindings>
        </Item3>
        <Item4 Ref="8" ControlType="XRLabel" Name="lblCliente" TextFormatString="{0}" LocationFloat="380, 0" SizeF="300, 25">
          <DataBindings>
            <Item1 Ref="9" PropertyName="Text" DataMember="strNomCliente" FormatString="{0}" />
          </DataBindings>
        </Item4>
      </Controls>
    </Item1>
    <Item2 Ref="10" ControlType="DetailBand" Name="Detalle" HeightF="22">
      <Controls>
        <Item1 Ref="11" ControlType="XRLabel" Name="lblDescripcion" TextFormatString="{0}" LocationFloat="0, 0" SizeF="400, 20">
          <DataBindings>
            <Item1 Ref="12" PropertyName="Text" DataMember="strDescripcion" FormatString="{0}" />
          </DataBindings>
        </Item1>
        <Item2 Ref="13" ControlType="XRLabel" Name="lblCantidad" Tag="NOCEROS" TextFormatString="{0:n2}" LocationFloat="410, 0" SizeF="100, 20">
          <DataBindings>
            <Item1 Ref="14" PropertyName="Text" DataMember="numCantidad" FormatString="{0:n2}" />
          </DataBindings>
        </Item2>
        <Item3 Ref="15" ControlType="XRLabel" Name="lblPrecio" Tag="NOCEROS" TextFormatString="{0:n2}" LocationFloat="520, 0" SizeF="100, 20">
          <DataBindings>
            <Item1 Ref="16" PropertyName="Text" DataMember="numPrecio" FormatString="{0:n2}" />
          </DataBindings>
        </Item3>
      </Controls>
    </Item2>
  </Bands>
</XtraReportsLayoutSerializer>');

-- Informe de cláusulas de la familia ELE (Familias.strClausula), pedido por frmEnviarEmail para el presupuesto
INSERT INTO InformesNew (sNombreReport, sDescripcion, sSql, sGroupBy, sOrderBy, sGrupo, bFormato, bNoVerPrecios, bUtilizaODD, bUtilizaPdfs, sTodoEntero)
VALUES ('Cláusulas Eléctricas', 'Cláusulas de la instalación eléctrica',
'SELECT PreClientes.strNumPresupuesto, PreClientes.strNomCliente FROM PreClientes',
'', '', 'Cláusulas', 0, 0, 0, 0,
'<?xml version="1.0" encoding="utf-8"?>
<XtraReportsLayoutSerializer SerializerVersion="17.2.6.0" Ref="1" ControlType="Informes.rptBaseReport, Informes" Name="rptBaseReport" Version="17.2">
  <Bands>
    <Item1 Ref="2" ControlType="ReportHeaderBand" Name="CabeceraInforme" HeightF="30">
      <Controls>
        <Item1 Ref="3" ControlType="XRLabel" Name="lblTitulo" Text="Cláusulas de la instalación eléctrica" LocationFloat="0, 0" SizeF="500, 25" />
      </Controls>
    </Item1>
    <Item2 Ref="4" ControlType="DetailBand" Name="Detalle" HeightF="95">
      <Controls>
        <Item1 Ref="5" ControlType="XRLabel" Name="lblNumero" TextFormatString="{0}" LocationFloat="0, 0" SizeF="150, 20">
          <DataBindings>
            <Item1 Ref="6" PropertyName="Text" DataMember="strNumPresupuesto" FormatString="{0}" />
          </DataBindings>
        </Item1>
        <Item2 Ref="7" ControlType="XRLabel" Name="lblCliente" TextFormatString="{0}" LocationFloat="160, 0" SizeF="400, 20">
          <DataBindings>
            <Item1 Ref="8" PropertyName="Text" DataMember="strNomCliente" FormatString="{0}" />
          </DataBindings>
        </Item2>
        <Item3 Ref="9" ControlType="XRLabel" Name="lblClausula1" Text="1. La instalación se ajusta al Reglamento Electrotécnico de Baja Tensión." LocationFloat="0, 30" SizeF="790, 20" />
        <Item4 Ref="10" ControlType="XRLabel" Name="lblClausula2" Text="2. El material tiene dos años de garantía desde la entrega." LocationFloat="0, 52" SizeF="790, 20" />
        <Item5 Ref="11" ControlType="XRLabel" Name="lblClausula3" Text="3. Validez de la oferta: 30 días." LocationFloat="0, 74" SizeF="790, 20" />
      </Controls>
    </Item2>
  </Bands>
</XtraReportsLayoutSerializer>');
