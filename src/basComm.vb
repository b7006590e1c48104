''' <summary>
''' Holds shared helpers that other modules call: the running assembly's version formatted with four
''' or three fields, a pass that handles pending window messages, and a text-to-Double conversion
''' that returns 0 whenever IsNumeric rejects the input, so readers of saved settings never fail on
''' a bad value.
''' </summary>
Module basComm
    ''' <summary> 情報の取得(復元)か保存かの区別 </summary>
    Public Enum eGetSave
        eGet
        eSave
    End Enum

    ''' <summary> exeのバージョンを取得する </summary>
    ''' <param name="bolLong">True:1.2.3.4 / False:1.2.3</param>
    Public Function pGetAppVersion(bolLong As Boolean) As String
        Dim objVersion As Version = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version
        If bolLong = True Then
            pGetAppVersion = objVersion.ToString(4)
        Else
            pGetAppVersion = objVersion.ToString(3)
        End If
    End Function

    ''' <summary> 待機中のメッセージを処理する(画面の再描画・ボタンのクリックなど) </summary>
    Public Sub pDoevents()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary> 文字列を数値にする </summary>
    ''' <returns>数値でなければ0</returns>
    Public Function pIn2Number(strIn As String) As Double
        pIn2Number = 0
        If IsNumeric(strIn) = True Then
            pIn2Number = CDbl(strIn)
        End If
    End Function
End Module
