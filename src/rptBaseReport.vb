' Report base that, just before printing, walks every control in every band. It fills filter text,
' attaches a signature picker to the label named lblFirma, rewrites numeric formats for zeros when
' the configuration flag is on, and collects subreport controls. Each collected subreport's name
' is split on underscores into a key column and a current-row column, from which BeforePrint
' builds a WHERE clause in the shared sWhere field. CargaSubReport then reads that field and the
' shared index i to fetch the subreport's layout and query from the InformesNew table, load them
' into a new instance of this same class, and attach or hide it.
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Preview.EditingFieldExtensionsWin
Imports System.IO
Imports System.Data.SqlClient

Public Class rptBaseReport

    ''' <summary>
    ''' sWhere is written by BeforePrint and read by CargaSubReport; sFiltro is copied into every
    ''' control tagged FILTRO.
    ''' </summary>
    Public sWhere, sFiltro As String
    ''' <summary>
    ''' Subreport controls found in the current BeforePrint pass, indexed from 0; i is the loop
    ''' position shared with CargaSubReport, which uses it to choose the control to fill.
    ''' </summary>
    Dim srpt() As XRSubreport
    Dim i As Integer

    Private Sub rptBaseReport_BeforePrint(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.BeforePrint
        Dim bSub As Boolean
        Dim nSub As Integer
        For Each b As DevExpress.XtraReports.UI.Band In Report.Bands
            For Each ctrl As DevExpress.XtraReports.UI.XRControl In b.Controls
                If ctrl.GetType().ToString = "DevExpress.XtraReports.UI.XRSubreport" Then
                    ' The array grows by one per subreport, so its final length equals the count
                    ' found in this pass, even if an earlier print found more.
                    ReDim Preserve srpt(nSub)
                    srpt(nSub) = ctrl
                    nSub = nSub + 1
                    bSub = True
                End If

                If ctrl.Tag = "FILTRO" Then
                    ctrl.Text = sFiltro
                End If

                If ctrl.Name = "lblFirma" Then
                    Dim lbl As XRLabel = ctrl
                    RegisterComboBoxEditor()
                    lbl.EditOptions.Enabled = True
                    lbl.EditOptions.EditorName = "ComboBoxEditor"
                End If

                ' Formats are rewritten only when the configuration flag is on; each control and
                ' its direct children get the same treatment. Failures, such as a control with no
                ' data binding, are swallowed so one control cannot stop the pass.
                If objConfiguracion.struConfiGeneral.NoImprimirCerosDetail Then
                    Try
                        ' Anulamos los 0 ceros
                        If ctrl.Tag = "NOCEROS" Then
                            ' The standard n2, n3 and n4 formats become custom ones of the same
                            ' precision with an added zero section; any other format is left as it
                            ' is.
                            Select Case ctrl.TextFormatString
                                Case "{0:n2}"
                                    ctrl.TextFormatString = "{0:#,#0.00;;""}"
                                Case "{0:n3}"
                                    ctrl.TextFormatString = "{0:#,#0.000;;""}"
                                Case "{0:n4}"
                                    ctrl.TextFormatString = "{0:#,#0.0000;;""}"
                            End Select

                        Else
                            Try
                                ' Any bound value not using one of these two date formats is given
                                ' the two-decimal numeric format with the zero section.
                                If ctrl.DataBindings(0).FormatString <> "{0:dd/MM/yyyy}" Then
                                    If ctrl.DataBindings(0).FormatString <> "{0:dddd d MMMM yyyy}" Then
                                        ctrl.DataBindings(0).FormatString = ("{0:#,#0.00;;""}")
                                    End If
                                End If
                            Catch ex As Exception

                            End Try
                        End If
                    Catch ex As Exception

                    End Try

                    ' Only one level of nested controls is visited, which covers labels or cells
                    ' placed inside a container control.
                    For Each ctr As DevExpress.XtraReports.UI.XRControl In ctrl.Controls
                        Try
                            ' Anulamos los 0 ceros
                            If ctr.Tag = "NOCEROS" Then

                                Select Case ctr.TextFormatString
                                    Case "{0:n2}"
                                        ctr.TextFormatString = "{0:#,#0.00;;""}"
                                    Case "{0:n3}"
                                        ctr.TextFormatString = "{0:#,#0.000;;""}"
                                    Case "{0:n4}"
                                        ctr.TextFormatString = "{0:#,#0.0000;;""}"
                                End Select

                            Else
                                Try
                                    If ctr.DataBindings(0).FormatString <> "{0:dd/MM/yyyy}" Then
                                        If ctr.DataBindings(0).FormatString <> "{0:dddd d MMMM yyyy}" Then
                                            ctr.DataBindings(0).FormatString = ("{0:#,#0.00;;""}")
                                        End If
                                    End If
                                Catch ex As Exception

                                End Try
                            End If
                        Catch ex As Exception

                        End Try
                    Next
                End If

            Next
        Next

        If bSub Then
            'miramos los subreport amb parametres
            '=========== SUBINFORME '=======

            For i = 0 To srpt.Count - 1

                'strNumFacturaAjuste,numCodEmpresa,strNumHojaRuta
                Dim camps() As String


                ' The name is read as prefix_keyColumn_valueColumn with an optional fourth part.
                ' For example, sub_HojasRuta_strNumHojaRuta gives camps(1)=strNumHojaRuta after
                ' the mapping below, and camps(2)=strNumHojaRuta is the column read from this
                ' report's current row.
                camps = Split(srpt(i).Name, "_")
                ' A name without parts 1 and 2, such as a designer default, has no subreport to fill.
                If UBound(camps) < 2 Then Continue For

                ' Short aliases in control names are mapped to the column names the subreport
                ' query expects.
                If camps(1) = "HojasRuta" Then
                    camps(1) = "strNumHojaRuta"
                End If

                If camps(1) = "numCdOperNew" Then
                    camps(1) = "CRM_HojasRuta_Operarios.strNumHojaRuta"
                End If

                'strNumHojaRuta,numCdOperNew
                Try
                    ' Esto es para los informes que tiene 2 condiciones. numcdoper y strNumHojaRuta
                    ' Pero los que solo tiene ID (poniamos BBDD.BD)
                    sWhere = "WHERE " & camps(1) & "='" & Replace(Convert.ToString(Me.GetCurrentColumnValue(camps(2))), "'", "''") & "'" & " AND " & camps(3) & "='" & Replace(Convert.ToString(Me.GetCurrentColumnValue(camps(3))), "'", "''") & "'"
                Catch ex As Exception
                    ' When the name has no fourth part, camps(3) is out of range and control lands
                    ' here, giving a single condition. For example, a value O'Brien becomes WHERE
                    ' strNumHojaRuta='O''Brien' with the quote doubled.
                    sWhere = "WHERE " & camps(1) & "='" & Replace(Convert.ToString(Me.GetCurrentColumnValue(camps(2))), "'", "''") & "' "
                End Try


                ' This must follow the sWhere assignment, since CargaSubReport builds its query
                ' from sWhere and fills srpt(i) for the current i.
                CargaSubReport(srpt(i).Name)
            Next

        End If
        bSub = False
    End Sub

    ''' <summary>
    ''' Looks up the stored layout and SQL for the named subreport, writes the layout to a fixed
    ''' temporary file, and runs the SQL with sWhere appended. The result goes to srpt(i), which is
    ''' hidden when the query returns no rows.
    ''' </summary>
    Private Sub CargaSubReport(ByRef sNombreInfo As String)

        ' The previous file is removed so that a layout left by an earlier subreport cannot be
        ' loaded for this one.
        If My.Computer.FileSystem.FileExists("c:\Temp\tmpSubReport.repx") Then
            My.Computer.FileSystem.DeleteFile("c:\Temp\tmpSubReport.repx")
        End If

        Dim strsql As String
        strsql = "SELECT * FROM InformesNew WHERE sNombreReport='" & Replace(sNombreInfo, "'", "''") & "'"

        Dim tbInforme As DataTable

        tbInforme = objFunciones.LlenarDataTable(strsql, False, Nothing)

        ' Each matching row overwrites both the file and the query, so with duplicate names the
        ' last row wins. With no rows, the file is not written and strsql keeps this lookup query.
        For Each df As System.Data.DataRow In tbInforme.Rows
            Using sw As New StreamWriter("c:\Temp\tmpSubReport.repx")
                sw.WriteLine(objFunciones.QuitarNulo(df("sTodoEntero")))
            End Using

            ' The query is assembled as stored SQL, filter, GROUP BY and ORDER BY, in that order,
            ' and acute accents stored in place of apostrophes are turned back into quotes.
            strsql = df("sSql").ToString & " " & sWhere & "  " & df("sGroupBy").ToString & " " & df("sOrderBy").ToString
            strsql = Replace(strsql, "´", "'")
        Next

        Try
            ' carga el subreporte y lo asigna al control de subreporte 
            Dim subr As New rptBaseReport

            ' The subreport is itself an rptBaseReport, so its own BeforePrint runs the same pass
            ' over its controls and any nested subreports.
            subr.LoadLayout("c:\Temp\tmpSubReport.repx")
            subr.DataSource = objFunciones.LlenarDataSet(strsql)

            If subr.RowCount = 0 Then
                srpt(i).Visible = False
            Else
                srpt(i).Visible = True
                srpt(i).ReportSource = subr
            End If

        Catch ex As Exception
            ' Errors while loading or querying are shown to the user instead of stopping the
            ' print.
            objMsgBoxVoz.Show(ex.Message, False, False, False, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds a drop-down with Firma 1 to Firma 4 (i from 0 to 3, plus one) and registers it as
    ''' ComboBoxEditor, the name BeforePrint assigns to lblFirma. The loop's i is local and leaves
    ''' the shared field untouched.
    ''' </summary>
    Private Sub RegisterComboBoxEditor()
        Dim ceFirmas As New RepositoryItemComboBox()
        ceFirmas.TextEditStyle = Controls.TextEditStyles.DisableTextEditor
        ceFirmas.ImmediatePopup = True
        ' Populate the editor list with items. This efectively generates
        ' a data source for the end-user to pick a value from. 
        For i As Integer = 0 To 3 Step 1
            ceFirmas.Items.Add(String.Format("Firma {0}", i + 1))
        Next i
        ' Registers the editor and assigns it a unique reference. 
        ' This reference is later used by DataSource developers when 
        ' configuring the "Content" property of a report field. 
        Instance.RegisterEditor("ComboBoxEditor", "ComboBox Editor", "Custom", ceFirmas)
    End Sub
End Class
