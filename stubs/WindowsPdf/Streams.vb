' Stand-in for Windows.Storage.Streams of the Windows Runtime, which exists only on Windows:
' the stream that frmMain hands to the PDF stand-in, and AsRandomAccessStream on a .NET stream.
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Threading.Tasks

Namespace Windows.Storage.Streams

    Public Interface IRandomAccessStream
        Inherits IDisposable
        Function FlushAsync() As Task(Of Boolean)
    End Interface

    ''' <summary> A .NET stream seen as an IRandomAccessStream; disposing it disposes the stream. </summary>
    Friend Class RandomAccessStream
        Implements IRandomAccessStream

        Friend ReadOnly Stream As Stream

        Friend Sub New(objStream As Stream)
            Stream = objStream
        End Sub

        Public Function FlushAsync() As Task(Of Boolean) Implements IRandomAccessStream.FlushAsync
            Stream.Flush()
            Return Task.FromResult(True)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Stream.Dispose()
        End Sub
    End Class

    Public Module WindowsRuntimeStreamExtensions
        <Extension()>
        Public Function AsRandomAccessStream(objStream As Stream) As IRandomAccessStream
            Return New RandomAccessStream(objStream)
        End Function
    End Module

End Namespace
