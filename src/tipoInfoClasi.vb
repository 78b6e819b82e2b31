''' <summary>
''' Groups string arrays describing reports and their fields, aliases and types.
''' </summary>
Public Structure TipoInfoClasi
    Public IdInforme() As String
    Public NombreInforme() As String
    Public TablaCampo() As String
    Public CampoReal() As String
    Public CampoAlias() As String
    Public TipoCampo() As String
End Structure
