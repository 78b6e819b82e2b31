''' <summary>
''' Holds one report's name, SQL parts, description, group and format flag.
''' </summary>
Public Structure TipoInformes
    Public sNombreReport As String
    Public Sql As String
    Public sGroupBy As String
    Public sDescripcion As String
    Public sGrupo As String
    Public sOrderBy As String
    Public bFormato As Boolean
End Structure
