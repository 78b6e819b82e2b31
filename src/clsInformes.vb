''' <summary>
''' Datos del documento que se envía por e-mail e informes pedidos desde código.
''' </summary>
Public Class clsInformes

    Public Structure DatosEnvioEmail
        Public sTablaDoc As String
        Public nCodigoCliPro As Long
        Public sNumDoc As String
        Public bAlquiler As Boolean
    End Structure

    Public struDatosEnvioEmail As DatosEnvioEmail

    ''' <summary>
    ''' Devuelve el informe sNombreInfo del grupo sGrupo filtrado con sWhere, como lo construye el visor.
    ''' </summary>
    Public Function DameRpt(ByVal sNombreInfo As String, ByVal sGrupo As String, ByVal sWhere As String, Optional ByVal bPdf As Boolean = False) As DevExpress.XtraReports.UI.XtraReport
        Dim frmVisor As New frmVisorInfoNew
        frmVisor.sGrupo = sGrupo
        frmVisor.sWhere = sWhere
        Return frmVisor.CrearReport(sNombreInfo, bPdf)
    End Function

End Class
