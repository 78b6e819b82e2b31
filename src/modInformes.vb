Imports Funciones
Imports DevExpress.XtraRichEdit
Imports System.Data.SqlClient
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraSplashScreen


''' <summary>
''' Holds the objects and state shared by the whole program: helper instances created once on first
''' use, a SqlConnection, the current form, the splash overlay handle, the report instance, and
''' plain fields for report names and a saved flag. sVersionRPT is written into exported report
''' files and compared on import.
''' </summary>
Module modInformes
    Public objFunciones As New clsFunciones
    Public objInformes As New clsInformes
    Public objSuite As New clsSuite
    Public objDesignerGridBand As New clsDesignerGridBand
    Public Cn As New SqlConnection
    Public frmInfo As System.Windows.Forms.Form
    Public objMsgBoxVoz As New clsMsgBoxVoz
    Public objConfiguracion As New Configuraciones
    Public Overlay As IOverlaySplashScreenHandle = Nothing
    Public report As New rptBaseReport
    Public sFileRepx As String
    Public objControlCambios As New clsControlCambios
    Public objSlueGrid As New clsSlueGrid
    Public objBloqueos As New clsBloqueosvr
    Public sNomInforme As String
    Public bYaGuardo As Boolean
    Public objEnviarEmails As New clsEnvioEmails
    Public sNombreInforme As String
    Public Const sVersionRPT As String = "V.7.7.a"
    Public frmPrincipal As Object
End Module
