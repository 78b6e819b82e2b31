''' <summary>
''' Groups string arrays of reports with their display and SQL filters.
''' </summary>
Public Structure TipoInfoEfe
    Public Informe() As String
    Public strFiltro() As String
    Public strFiltroSql() As String
End Structure
