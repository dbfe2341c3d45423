' Joins PDF files into one output file with iTextSharp, copying every page of each source in array
' order onto a new output page of matching size. The first source sets the starting page size, and
' a single reader is swapped for the next file as the outer loop advances. Errors are shown
' through AppGeneral.ShowErrorMessage and are not thrown to the caller.
Imports System.IO
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Public Class PdfMerge

    Public Shared Sub MergeFiles(ByVal destinationFile As String, ByVal sourceFiles As String())
        Try
            Dim i As Integer = 0
            ' An empty sourceFiles array throws here and goes to the outer handler before the
            ' output FileStream is created.
            Dim reader As New PdfReader(sourceFiles(i))
            Dim pCount As Integer

            Dim pageCounter As Integer
            pCount = reader.NumberOfPages
            Dim document As New Document(reader.GetPageSizeWithRotation(1))

            Dim writer As PdfWriter = PdfWriter.GetInstance(document, New FileStream(destinationFile, FileMode.Create))

            document.Open()

            Dim cb As PdfContentByte = writer.DirectContent
            Dim page As PdfImportedPage
            Dim rotation As Integer
            Try
                While i < sourceFiles.Length

                    pageCounter = 0
                    While pageCounter < pCount
                        pageCounter = pageCounter + 1
                        ' Setting the size before NewPage makes each output page match its source
                        ' page, rotation included.
                        document.SetPageSize(reader.GetPageSizeWithRotation(pageCounter))
                        document.NewPage()
                        page = writer.GetImportedPage(reader, pageCounter)
                        rotation = reader.GetPageRotation(pageCounter)
                        If rotation = 90 Or rotation = 270 Then
                            ' For quarter-turned pages this matrix maps (x, y) to (y, H - x), with
                            ' H the rotated page height, so the point (0, 0) lands at (0, H) and
                            ' the content turns to fit the rotated page box.
                            cb.AddTemplate(page, 0, -1.0F, 1.0F, 0, 0, reader.GetPageSizeWithRotation(pageCounter).Height)
                        Else
                            cb.AddTemplate(page, 1.0F, 0, 0, 1.0F, 0, 0)
                        End If
                    End While

                    i = i + 1
                    If i < sourceFiles.Length Then
                        If Not sourceFiles(i) Is Nothing Then
                            reader = New PdfReader(sourceFiles(i))
                            pCount = reader.NumberOfPages
                        Else
                            ' An empty slot adds no pages (the last file's pages were added again).
                            pCount = 0
                        End If
                    End If

                End While
            Catch ex As Exception
                ' An error part way through is shown here, and the document is still closed below.
                AppGeneral.ShowErrorMessage(ex)
            End Try

            document.Close()
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try
    End Sub

End Class
