''' <summary>
''' Configuración del programa que el ERP rellena al arrancar y que los módulos consultan.
''' </summary>
Public Class Configuraciones
    Public struConfiUsuarios As struConfiguracionUsuario
    Public struConfiGeneral As struConfiguracionGeneral

    Public Sub New()
        struConfiUsuarios.RutaPDF = ""
        struConfiGeneral.NombreEmpresa = ""
    End Sub
End Class
