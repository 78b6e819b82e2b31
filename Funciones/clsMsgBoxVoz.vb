''' <summary>
''' Mensajes al usuario. Show devuelve el botón pulsado como MsgBoxResult (Sí=6, No=7,
''' Cancelar=2, Aceptar=1). Show y Alerta son Overridable para que las pruebas los sustituyan.
''' </summary>
Public Class clsMsgBoxVoz

    ''' <summary>
    ''' Muestra sMensaje. oSiNo = True pide Sí/No; bSiNoCancelar pide Sí/No/Cancelar. oSiNo llega
    ''' a veces como texto (p. ej. "Control"): cualquier valor que no sea el booleano True deja
    ''' solo el botón Aceptar. bVoz avisa además con el sonido del sistema.
    ''' </summary>
    Public Overridable Function Show(ByVal sMensaje As String, ByVal bVoz As Boolean, ByVal oSiNo As Object,
                                     ByVal bSiNoCancelar As Boolean, ByVal sTitulo As String, ByVal sAux As String) As MsgBoxResult
        Dim bSiNo As Boolean = TypeOf oSiNo Is Boolean AndAlso CBool(oSiNo)
        Dim nBotones As MessageBoxButtons = MessageBoxButtons.OK
        Dim nIcono As MessageBoxIcon = MessageBoxIcon.Information

        If bSiNoCancelar Then
            nBotones = MessageBoxButtons.YesNoCancel
            nIcono = MessageBoxIcon.Question
        ElseIf bSiNo Then
            nBotones = MessageBoxButtons.YesNo
            nIcono = MessageBoxIcon.Question
        End If
        If sTitulo = "" Then sTitulo = "Aviso"

        If bVoz Then Sonido()

        Dim nRespuesta As DialogResult = MessageBox.Show(sMensaje, sTitulo, nBotones, nIcono)
        ' DialogResult y MsgBoxResult comparten valores: OK=1, Cancel=2, Yes=6, No=7.
        Return CType(CInt(nRespuesta), MsgBoxResult)
    End Function

    ''' <summary>Aviso de error o de fallo con el icono de advertencia.</summary>
    Public Overridable Sub Alerta(ByVal sMensaje As String, ByVal oImagen As Object)
        Sonido()
        MessageBox.Show(sMensaje, "Alerta", MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

    Private Sub Sonido()
        Try
            System.Media.SystemSounds.Exclamation.Play()
        Catch ex As Exception
        End Try
    End Sub
End Class
