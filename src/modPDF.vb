Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.IO

''' <summary>
''' Appends the pages of existing PDF files into an open iTextSharp document. AddPdf first adds a
''' bookmark named after the source file. It then imports each page, fits it onto a portrait or
''' landscape letter page and undoes the page's stored rotation. The caller owns the document and
''' writer and keeps them open across calls.
''' </summary>
Module modPDF

    Public Sub AddBookmark(ByRef oPdfDoc As Document, _
                                  ByVal sFromFilePath As String)
        ' With NumberDepth 0 the chapter carries no numbering, so its bookmark shows just the file
        ' name, for example report.pdf.
        Dim oChapter As New Chapter("", 0)
        oChapter.NumberDepth = 0
        Dim oFileInfo As New FileInfo(sFromFilePath)

        oChapter.BookmarkTitle = oFileInfo.Name
        oPdfDoc.Add(oChapter)
    End Sub

    Public Sub AddPdf(ByVal sInFilePath As String, _
                      ByRef oPdfDoc As Document, _
                      ByRef oPdfWriter As PdfWriter)

        Call AddBookmark(oPdfDoc, sInFilePath)


        Dim oPdfContentByte As PdfContentByte = oPdfWriter.DirectContent

        Dim oInPdfReader As New PdfReader(sInFilePath)

        Dim iNumOfPages As Int32 = oInPdfReader.NumberOfPages

        Dim iCurPageNum As Integer = 0
        While (iCurPageNum < iNumOfPages)

            iCurPageNum = iCurPageNum + 1
            Dim iRotation As Integer = oInPdfReader.GetPageRotation(iCurPageNum)

            Dim oPdfImportedPage As PdfImportedPage = oPdfWriter.GetImportedPage(oInPdfReader, iCurPageNum)
            ' Tamaño de la página tal como se ve, ya girada
            Dim oTamanyo As iTextSharp.text.Rectangle = oInPdfReader.GetPageSizeWithRotation(iCurPageNum)

            ' Square or portrait pages go on portrait letter and wider ones on landscape letter;
            ' SetPageSize must come before NewPage so the new page gets that size.
            If oTamanyo.Width <= oTamanyo.Height Then
                oPdfDoc.SetPageSize(PageSize.LETTER)
            Else
                oPdfDoc.SetPageSize(PageSize.LETTER.Rotate())
            End If
            oPdfDoc.NewPage()

            Dim ratioX As Single = oPdfDoc.PageSize.Width / oTamanyo.Width
            Dim ratioY As Single = oPdfDoc.PageSize.Height / oTamanyo.Height

            ' The smaller ratio keeps the whole page visible: an A4 page of 595×842 on letter
            ' (612×792) gives min(1.03, 0.94) = 0.94, so translateX = (612 − 559.7) / 2 ≈ 26
            ' centers it.
            Dim ratio As Single = Math.Min(ratioX, ratioY)

            Dim translateX As Single = (oPdfDoc.PageSize.Width - (oTamanyo.Width * ratio)) / 2
            Dim translateY As Single = (oPdfDoc.PageSize.Height - (oTamanyo.Height * ratio)) / 2
            ' Each case turns the imported page back by its stored rotation and shifts it so the
            ' turned image lands in the centered box.
            Select Case iRotation
                Case 90
                    oPdfContentByte.AddTemplate(oPdfImportedPage, 0, -ratio, ratio, 0, translateX, translateY + (oTamanyo.Height * ratio))
                Case 180
                    oPdfContentByte.AddTemplate(oPdfImportedPage, -ratio, 0, 0, -ratio, translateX + (oTamanyo.Width * ratio), translateY + (oTamanyo.Height * ratio))
                Case 270
                    oPdfContentByte.AddTemplate(oPdfImportedPage, 0, ratio, -ratio, 0, translateX + (oTamanyo.Width * ratio), translateY)
                Case Else
                    oPdfContentByte.AddTemplate(oPdfImportedPage, ratio, 0, 0, ratio, translateX, translateY)
            End Select

        End While
        ' Frees the writer's copy of this reader's data once all its pages are imported.
        oPdfWriter.FreeReader(oInPdfReader)
        oInPdfReader.Close()
    End Sub

End Module
