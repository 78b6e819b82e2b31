' Estructuras y enumeraciones que comparten los módulos del ERP con la librería de funciones.

''' <summary>
''' Diseño de una rejilla: cada fila de sDatosGridView es {Título, Campo, Ancho, Tipo}, con Tipo
''' "Texto", "Memo", "CheckBox" o "Entero".
''' </summary>
Public Structure DiseñoGrid
    Public sDatosGridView As String(,)
End Structure

''' <summary>
''' Resultado de ConsultarRegistroNew: dsDatos es Nothing cuando no hay registro; drFila es la
''' primera fila encontrada.
''' </summary>
Public Structure struDatos
    Public dsDatos As DataSet
    Public drFila As DataRow
End Structure

''' <summary>Tipo de un valor de clave o de un campo devuelto (Texto = 1).</summary>
Public Enum NumTipoDato
    Numerico = 0
    Texto = 1
    Booleano = 2
End Enum

''' <summary>Configuración del usuario conectado.</summary>
Public Structure struConfiguracionUsuario
    Public bNoVerPrecios As Boolean
    Public RutaPDF As String
    Public UsuarioEmpresa As Boolean
End Structure

''' <summary>Configuración general de la empresa.</summary>
Public Structure struConfiguracionGeneral
    Public NoImprimirCerosDetail As Boolean
    Public ImpClausulas As Boolean
    Public NombreEmpresa As String
End Structure
