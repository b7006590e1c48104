Imports System.IO

Module basCommForm
    ''' <summary> フォームの情報を保存(eSave)・復元(eGet)する。settingフォルダの[exe名]_[フォーム名]_Form.ini </summary>
    ''' <param name="bolSize">フォームのサイズ</param>
    ''' <param name="bolLocation">フォームの位置</param>
    ''' <remarks>ほかのフラグはこのプログラムでは常にFalseで、使っていない。</remarks>
    Public Sub pGetSaveFormSetting(bolGet As basComm.eGetSave, frm As Form, bolSize As Boolean, bolFlag2 As Boolean, bolLocation As Boolean,
                                   bolFlag4 As Boolean, bolFlag5 As Boolean, bolFlag6 As Boolean, bolFlag7 As Boolean, bolFlag8 As Boolean)

        ' The file sits in the setting folder beside the exe, which that call creates if needed.
        ' For exe "ralvoLin" and form frmMain the name is ralvoLin_frmMain_Form.ini.
        Dim strFile As String = basFile.pAdd_PathFile(basFile.pGetPath2NasubyAppSettingExeRoute(), basFile.pGetApp2RouteExecuteName() & "_" & frm.Name & "_Form.ini")
        Dim strLine As String
        Dim miPos As Integer = 0
        Dim intValue As Integer = 0

        ' Saving rewrites the whole file (append is False) and writes only the enabled groups.
        ' Saving with bolSize False therefore removes any WIDTH and HEIGHT lines that were there
        ' before.
        If bolGet = basComm.eGetSave.eSave Then
            Using objSw As New StreamWriter(strFile, False, System.Text.Encoding.GetEncoding("Shift-JIS"))
                If bolSize = True Then
                    objSw.WriteLine("WIDTH:" & frm.Width)
                    objSw.WriteLine("HEIGHT:" & frm.Height)
                End If
                If bolLocation = True Then
                    objSw.WriteLine("LEFT:" & frm.Left)
                    objSw.WriteLine("TOP:" & frm.Top)
                End If
            End Using
            ' Returning here keeps the restore branch below from reading the file just written.
            Exit Sub
        End If

        ' On a first run there is no file, so the form keeps its designer size and position.
        If File.Exists(strFile) = False Then
            Exit Sub
        End If

        Using sr As New StreamReader(strFile, System.Text.Encoding.GetEncoding("Shift-JIS"))
            ' The loop condition is tested after the body, so the final ReadLine result of Nothing
            ' still passes through once. InStr on Nothing returns 0, and that pass is skipped.
            Do
                strLine = sr.ReadLine
                miPos = InStr(strLine, ":")
                If miPos > 0 Then
                    ' The value is everything after the first colon. "WIDTH:abc" gives 0 through
                    ' pIn2Number, so the width is set to 0. CInt rounds "300.6" to 301 and throws
                    ' when the number is outside the Integer range.
                    intValue = CInt(basComm.pIn2Number(Mid(strLine, miPos + 1)))
                    ' The key keeps its colon because the length is miPos, so "LEFT:" matches but
                    ' "LEFTX:1" does not. Unknown keys are ignored.
                    Select Case Mid(strLine, 1, miPos)
                        Case "WIDTH:"
                            If bolSize = True Then frm.Width = intValue
                        Case "HEIGHT:"
                            If bolSize = True Then frm.Height = intValue
                        Case "LEFT:"
                            If bolLocation = True Then
                                ' Without Manual, the form's StartPosition would place the form
                                ' when it is shown and override the restored Left and Top.
                                frm.StartPosition = FormStartPosition.Manual
                                frm.Left = intValue
                            End If
                        Case "TOP:"
                            If bolLocation = True Then
                                frm.StartPosition = FormStartPosition.Manual
                                frm.Top = intValue
                            End If
                    End Select
                End If
            Loop Until strLine Is Nothing
        End Using

    End Sub

    ''' <summary> 処理中のメッセージを表示(True)・非表示(False)にする </summary>
    ''' <param name="intDoEvents">変更の後に待機中のメッセージを処理する回数(処理の前に描画させるため)</param>
    Public Sub pShowMessageLabel(frm As Form, lbl As Label, bolShow As Boolean, strMessage As String, intDoEvents As Integer)
        Dim i As Integer

        ' Hiding leaves the old text in place, so only a call that shows the label replaces the
        ' text.
        If bolShow = True Then
            lbl.Text = strMessage
        End If
        lbl.Visible = bolShow
        ' Refresh paints the label at once, before a long job that follows can block the message
        ' loop.
        lbl.Refresh()

        ' A zero or negative intDoEvents skips the loop, so only the Refresh above updates the
        ' screen.
        For i = 1 To intDoEvents
            basComm.pDoevents()
        Next i
    End Sub

    ''' <summary> フォームのボタン・ほかのコントロールを使用可・不可にする </summary>
    ''' <param name="bolEnabled">True:使用可 / False:使用不可</param>
    ''' <param name="bolOther">True:ボタン以外のコントロールも対象</param>
    ''' <param name="bolButton">True:ボタンを対象</param>
    Public Sub pEnabledCommandBoutton(frm As Form, bolEnabled As Boolean, bolOther As Boolean, bolButton As Boolean)
        ' Only the form's direct children are visited. Controls inside a panel or group box are
        ' reached only through their container's Enabled.
        For Each objControl As Control In frm.Controls
            ' Buttons follow bolButton alone and every other control follows bolOther, so (True,
            ' False, True) enables only the buttons.
            If TypeOf objControl Is Button Then
                If bolButton = True Then objControl.Enabled = bolEnabled
            ElseIf bolOther = True Then
                objControl.Enabled = bolEnabled
            End If
        Next
    End Sub
End Module
