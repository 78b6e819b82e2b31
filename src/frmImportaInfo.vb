' Lets the user pick an .axs file, lists every .axs entry in that file's folder in a checked list,
' and imports the entries the user checks. Ruta stores the folder in sDir. ImportarInformes later
' puts sDir in front of each checked name, so a folder must be chosen before importing. The import
' button is shown only after a listing.
Imports System
Imports System.IO

Public Class frmImportaInfo
    ''' <summary>
    ''' Folder path, with its trailing separator, that Ruta sets and ImportarInformes reads.
    ''' </summary>
    Dim sDir As String
    
    'MANEJO DE FICHEROS
    Private Sub Ruta()
        Dim myStream As Stream = Nothing
        Dim openFileDialog1 As New OpenFileDialog()
        openFileDialog1.InitialDirectory = "c:\"
        openFileDialog1.Filter = "axs Informes (*.axs)|*.axs|Importar Informes (*.axs)|*.axs"
        ' Index 2 makes the second entry the default filter; both entries match *.axs.
        openFileDialog1.FilterIndex = 2
        openFileDialog1.RestoreDirectory = True
        Dim lon As Integer

        If openFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Try
                ' The stream is opened only to confirm the file can be opened; nothing is read
                ' from it, and Finally closes it.
                myStream = openFileDialog1.OpenFile()
                If (myStream IsNot Nothing) Then
                    Dim sFile As String
                    Dim sPatron As String
                    Dim sDescFile As String

                    sFile = openFileDialog1.FileName
                    If sFile <> "" Then
                        lon = Len(sFile)
                        ' Scans backwards for the last "\" or "/" so that sDir keeps the folder with its
                        ' trailing separator. For example, "C:\Datos\a.axs" gives "C:\Datos\", and
                        ' "*.axs" is then appended directly.
                        For i = lon To 0 Step -1
                            If i > 0 Then
                                sDir = Mid(sFile, i, 1)
                                If sDir = "\" Or sDir = "/" Then
                                    sDir = Mid(sFile, 1, i)
                                    Exit For
                                End If
                            Else
                                Exit For
                            End If
                        Next
                    End If
                    sPatron = sDir & "*.axs"
                    ' Dir with a pattern starts the search, and each later call to Dir() with no
                    ' argument returns the next match, or "" when none are left. The Directory
                    ' attribute also lets matching folders through, so "." and ".." are skipped
                    ' below.
                    sDescFile = Dir(sPatron, FileAttribute.Directory)
                    ' Clearing the list first makes each new browse replace the previous listing
                    ' rather than add to it.
                    lstFiles.Items.Clear()
                    Do While sDescFile <> ""
                        If sDescFile <> "." And sDescFile <> ".." Then
                            lstFiles.Items.Add(sDescFile)
                        End If
                        sDescFile = Dir()
                    Loop
                    nbImportar.Visible = True
                End If
            Catch Ex As Exception
                ' An exception while opening or listing is only shown to the user, so the list
                ' keeps whatever was added before the failure.
                MessageBox.Show(Ex.Message)
            Finally
                ' Check this again, since we need to make sure we didn't throw an exception on open.
                If (myStream IsNot Nothing) Then
                    myStream.Close()
                End If
            End Try
        End If

    End Sub
    Private Sub frmImportaInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call objFunciones.InicializaForm(Me, "")
    End Sub
    
    Private Sub ImportarInformes()
        ' Only checked names are imported; if none are checked, nothing happens.
        For Each sFichero As String In lstFiles.CheckedItems
            Importar(sDir & sFichero)
        Next
    End Sub

    Private Sub nbImportar_ElementClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.Navigation.NavElementEventArgs) Handles nbImportar.ElementClick
        ImportarInformes()
    End Sub

    Private Sub nbRuta_ElementClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.Navigation.NavElementEventArgs) Handles nbRuta.ElementClick
        Call Ruta()
    End Sub

    Private Sub frmImportaInfo_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        Call objFunciones.DisposeAll(Me)
        Me.Dispose()
    End Sub
End Class
