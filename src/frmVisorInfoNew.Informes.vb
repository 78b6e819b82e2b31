Imports System.IO
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraReports.UI
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraSplashScreen
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.Security.Cryptography.X509Certificates

Partial Public Class frmVisorInfoNew
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Passed to the report before its layout is loaded.
    ''' </summary>
    Public sFiltro As String

    Friend WithEvents RibbonControl1 As DevExpress.XtraBars.Ribbon.RibbonControl

    Sub MuestraInformes(ByRef sNombreInfo As String)

        ' A layout left by an earlier call is removed, so it is never loaded when no row matches.
        If My.Computer.FileSystem.FileExists("c:\Temp\tmpReport.repx") Then
            My.Computer.FileSystem.DeleteFile("c:\Temp\tmpReport.repx")
        End If

        sNomInfo = sNombreInfo

        Dim sCadSql As String
        ' A user with bNoVerPrecios only gets reports flagged bNoVerPrecios=0; for that user, any
        ' other report yields no row.
        If objConfiguracion.struConfiUsuarios.bNoVerPrecios = False Then
            sCadSql = "SELECT * FROM InformesNew" & " WHERE sNombreReport='" & Replace(sNombreInfo, "'", "''") & "' "
        Else
            sCadSql = "SELECT * FROM InformesNew" & " WHERE sNombreReport='" & Replace(sNombreInfo, "'", "''") & "' AND bNoVerPrecios=0"
        End If
        Dim dtDatos As DataTable = objFunciones.LlenarDataTable(sCadSql, False, Nothing)

        Try
            ' Each row overwrites the layout file and sCadSql, so with several rows the last one
            ' wins.
            For Each Reader As DataRow In dtDatos.Rows
                Using writer As New StreamWriter("c:\Temp\tmpReport.repx")
                    Dim strXML As String = Replace(objFunciones.QuitarNulo(Reader.Item("sTodoEntero")), "´", "'")
                    writer.WriteLine(strXML)
                End Using

                ' An empty sOrden keeps the stored sOrderBy; otherwise sOrden replaces it whole:
                ' "SELECT * FROM T", "WHERE a=1", "" and "ORDER BY b" give "SELECT * FROM T WHERE
                ' a=1  ORDER BY b".
                If sOrden = "" Then
                    sCadSql = Reader.Item("sSql").ToString + " " + sWhere + " " + Reader.Item("sGroupBy").ToString + " " + Reader.Item("sOrderBy").ToString
                Else
                    sCadSql = Reader.Item("sSql").ToString + " " + sWhere + " " + Reader.Item("sGroupBy").ToString + " " + sOrden
                End If
                ' Turns the stored ´ back into apostrophes in the finished query.
                sCadSql = Replace(sCadSql, "´", "'")
            Next

            report = New rptBaseReport
            report.sFiltro = sFiltro
            report.LoadLayout("c:\Temp\tmpReport.repx")

            report.DataSource = objFunciones.LlenarDataSet(sCadSql)
            DocumentViewer1.DocumentSource = report

            ' The pages are built before the dialog opens.
            report.CreateDocument()

            ' The layout file exists only while this call runs.
            My.Computer.FileSystem.DeleteFile("c:\Temp\tmpReport.repx")
            btnEnviaPdf.Enabled = True
            RibbonControl1.Pages(0).Visible = True
            RibbonControl1.SelectedPage = RibbonControl1.Pages(0)

            beiFormatos.EditValue = sNombreInfo
            Me.Text = "Impresión de Informes"
            ' Blocks until the viewer closes; any error above is shown with the report name
            ' appended.
            Me.ShowDialog()

        Catch ex As Exception
            objMsgBoxVoz.Show(ex.Message + " " + sNombreInfo, False, False, False, "", "")
        End Try
    End Sub

    Private Sub btnEnviaPdf_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEnviaPdf.ItemClick

        Dim EnvioEmail As New frmEnviarEmail
        EnvioEmail.sNombreInfo = sNomInfo
        ' The document is marked as sent before the e-mail dialog opens, and the viewer closes
        ' whatever that dialog returns.
        MarcarEnviado()
        EnvioEmail.ShowDialog()
        Me.Close()
    End Sub

    Private Sub PrintPreviewBarItem7_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles PrintPreviewBarItem7.ItemClick
        ' Marks the document printed, then closes the viewer.
        MarcarImpreso()
        Me.Close()
    End Sub

    Private Sub PrintPreviewBarItem6_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles PrintPreviewBarItem6.ItemClick
        ' Marks the document printed and leaves the viewer open.
        MarcarImpreso()
    End Sub

    Private Sub Export()

    End Sub

    Private Sub frmVisorInfoNew_Closed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Closed

    End Sub

End Class
