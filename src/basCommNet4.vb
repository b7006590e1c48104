''' <summary>
''' Provides a wait that keeps the window message loop running, and a URL decode that falls back to
''' the input.
''' </summary>
Module basCommNet4
    ''' <summary> 指定したミリ秒数を待機（ただしGUI区間を妨げません）。</summary>
    Public Sub pSleepDoEvents(mSec As Long)
        Dim i As Long
        ' Waits in 10 ms slices, so the total is rounded up to a multiple of 10: 25 gives three
        ' passes, about 30 ms, and zero or less skips waiting.
        For i = 0 To mSec - 1 Step 10
            System.Threading.Thread.Sleep(10)
            System.Windows.Forms.Application.DoEvents()
        Next i
    End Sub

    ''' <summary> URLエンコードされているもものデコードをする </summary>
    ''' <returns>成功すればデコードされたもの。失敗すればそのまま。</returns>
    Public Function pURLDecode(strIn As String) As String
        ' Preset so an exception returns the input unchanged.
        pURLDecode = strIn
        Try
            pURLDecode = System.Net.WebUtility.UrlDecode(strIn)

        Catch ex As Exception
            'ここにくることは少ないと思うけど。

        End Try
    End Function
End Module
