' Stand-in for Windows.Data.Pdf of the Windows Runtime, which exists only on Windows: the members
' that frmMain calls, with the parsing and drawing handed on to PDFium through Docnet.Core.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading.Tasks
Imports Docnet.Core
Imports Docnet.Core.Models
Imports Windows.Storage.Streams

Namespace Windows.Data.Pdf

    Public Class PdfDocument

        Private ReadOnly mbytPdf As Byte()

        Public ReadOnly Property PageCount As UInteger

        Private Sub New(bytPdf As Byte())
            mbytPdf = bytPdf
            Using objReader = DocLib.Instance.GetDocReader(bytPdf, New PageDimensions(1.0))
                PageCount = CUInt(objReader.GetPageCount())
            End Using
        End Sub

        ''' <summary> Reads the whole PDF from the stream; an unreadable PDF throws. </summary>
        Public Shared Function LoadFromStreamAsync(objStream As IRandomAccessStream) As Task(Of PdfDocument)
            Using objMemory As New MemoryStream
                DirectCast(objStream, RandomAccessStream).Stream.CopyTo(objMemory)
                Return Task.FromResult(New PdfDocument(objMemory.ToArray()))
            End Using
        End Function

        Public Function GetPage(uintIndex As UInteger) As PdfPage
            Return New PdfPage(mbytPdf, CInt(uintIndex))
        End Function

    End Class

    Public Class PdfPage
        Implements IDisposable

        Private ReadOnly mbytPdf As Byte()
        Private ReadOnly mintIndex As Integer
        Private ReadOnly mintPointWidth As Integer

        ''' <summary> The page size in device-independent pixels (1/96 inch), as on Windows. </summary>
        Public ReadOnly Property Size As SizeF

        Friend Sub New(bytPdf As Byte(), intIndex As Integer)
            mbytPdf = bytPdf
            mintIndex = intIndex
            ' At scale 1 PDFium measures the page in points (1/72 inch).
            Using objReader = DocLib.Instance.GetDocReader(bytPdf, New PageDimensions(1.0))
                Using objPage = objReader.GetPageReader(intIndex)
                    mintPointWidth = objPage.GetPageWidth()
                    Size = New SizeF(mintPointWidth * 96.0F / 72.0F, objPage.GetPageHeight() * 96.0F / 72.0F)
                End Using
            End Using
        End Sub

        ''' <summary> Writes the page as a PNG of DestinationWidth x DestinationHeight pixels on white. </summary>
        Public Function RenderToStreamAsync(objStream As IRandomAccessStream, objOption As PdfPageRenderOptions) As Task
            Dim intWidth As Integer = CInt(objOption.DestinationWidth)
            Dim intHeight As Integer = CInt(objOption.DestinationHeight)

            Using objReader = DocLib.Instance.GetDocReader(mbytPdf, New PageDimensions(intWidth / mintPointWidth))
                Using objPage = objReader.GetPageReader(mintIndex)
                    ' PDFium draws BGRA pixels on a transparent background.
                    Using objDrawn As New Bitmap(objPage.GetPageWidth(), objPage.GetPageHeight(), PixelFormat.Format32bppArgb)
                        Dim bytPixels As Byte() = objPage.GetImage()
                        Dim objData As BitmapData = objDrawn.LockBits(New Rectangle(0, 0, objDrawn.Width, objDrawn.Height), ImageLockMode.WriteOnly, objDrawn.PixelFormat)
                        Marshal.Copy(bytPixels, 0, objData.Scan0, bytPixels.Length)
                        objDrawn.UnlockBits(objData)

                        Using objPng As New Bitmap(intWidth, intHeight)
                            Using objGraphics As Graphics = Graphics.FromImage(objPng)
                                objGraphics.Clear(Color.White)
                                objGraphics.DrawImage(objDrawn, 0, 0, intWidth, intHeight)
                            End Using
                            objPng.Save(DirectCast(objStream, RandomAccessStream).Stream, ImageFormat.Png)
                        End Using
                    End Using
                End Using
            End Using
            Return Task.CompletedTask
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

    Public Class PdfPageRenderOptions
        Public Property IsIgnoringHighContrast As Boolean
        Public Property DestinationWidth As UInteger
        Public Property DestinationHeight As UInteger
    End Class

End Namespace
