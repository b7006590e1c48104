' Converts one PDF into Japanese OCR text: each page is rendered to an image, re-saved as an LZW
' TIFF in a scratch folder, read by Tesseract, and the combined text is written to a Shift-JIS
' text file. cmdStart_Click drives the whole run, either from the Start button or after a
' confirmed drop on the path text box. It shares mbolEvents with any second trigger to keep runs
' from overlapping, and shares mbolStop with cmdStop_Click to end a run early. GetSaveFormSetting
' restores the last PDF path from an .ini file when the form loads and writes it back when the
' form closes. SaveFileOCRText then saves the result.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices.WindowsRuntime
Imports Tesseract
Imports Windows.Data.Pdf
Imports Windows.Storage.Streams
Public Class frmMain
    ''' <summary>
    ''' 一度だけ実行する
    ''' </summary>
    Private mbolSown As Boolean = False
    ''' <summary>
    ''' イベント実行中にイベントが走った時の排他処理用 True:実行中 / False:実行中なし
    ''' </summary>
    Private mbolEvents As Boolean = False

    ''' <summary>
    ''' When True, the error handlers in cmdStart_Click and SaveFileOCRText skip their message
    ''' boxes.
    ''' </summary>
    Private mbolAutoRun As Boolean = False

    ''' <summary>
    ''' Set by cmdStop_Click and read by the page and OCR loops before each item. It stays True
    ''' until cmdStart_Click ends, so SaveFileOCRText can still see that the run was stopped.
    ''' </summary>
    Private mbolStop As Boolean = False

    ''' <summary>
    ''' The same folder name is used in two places: under the temp path for the working TIFFs, and
    ''' under the executable's path for the saved text files, which cmdFolderConvert opens.
    ''' </summary>
    Private Const mPATH_TEMP As String = "PdftoTiff"

    Private Const WICTiffEncoder As String = "0131be10-2001-4c5f-a9b0-cc88fab64ce8"

    ''' <summary>
    ''' Window settings are saved first, then the remembered PDF path is written to the form's .ini
    ''' file.
    ''' </summary>
    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        '**************************************************************
        '* フォームの情報を保存
        '**************************************************************
        basCommForm.pGetSaveFormSetting(basComm.eGetSave.eSave, Me, True, False, True, False, False, False, False, False)
        '----------------------------------------------------
        '* Combo/Listの情報を保存(.iniファイル)
        '----------------------------------------------------
        GetSaveFormSetting(basComm.eGetSave.eSave)

    End Sub
    ''' <summary>
    ''' Restores window settings and the last PDF path, then hides the run-only controls. cmdStop is
    ''' moved onto cmdClose's position so it takes that button's place while a conversion runs.
    ''' </summary>
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Text = Me.Text & " ver : " & basComm.pGetAppVersion(False) & " β"

        '**************************************************************
        '* フォームの情報を復元
        '**************************************************************
        basCommForm.pGetSaveFormSetting(basComm.eGetSave.eGet, Me, False, False, True, False, False, False, False, False)
        '----------------------------------------------------
        '* Combo/Listの情報を復元(.iniファイル)
        '----------------------------------------------------
        GetSaveFormSetting(basComm.eGetSave.eGet)

        lblMessage.Visible = False
        objProgressBar.Visible = False

        cmdStop.Visible = False
        cmdStop.Left = cmdClose.Left
        cmdStop.Top = cmdClose.Top

        txtFilePDF.AllowDrop = True

    End Sub

    Private Sub cmdClose_Click(sender As Object, e As EventArgs) Handles cmdClose.Click

        Me.Close()

    End Sub

    Private Sub cmdOpenFolder_Click(sender As Object, e As EventArgs) Handles cmdOpenFolder.Click

        ' With no path entered there is no folder to show.
        If txtFilePDF.Text.Trim.Length = 0 Then
            Exit Sub
        End If

        basFile.pOpenExplorer(basFile.pGetFilePathName2PathNameNet(txtFilePDF.Text))

    End Sub

    Private Sub cmdFolderConvert_Click(sender As Object, e As EventArgs) Handles cmdFolderConvert.Click

        Dim strTempFolder As String = ""

        ' This is the output folder under the executable, where SaveFileOCRText writes its text
        ' files. It is not the temp working folder.
        strTempFolder = basFile.pAdd_PathFileNet(basFile.pGetPath2Exe, mPATH_TEMP)

        basFile.pCreateFolder(strTempFolder)

        basFile.pOpenExplorer(strTempFolder)

    End Sub

    ''' <summary>
    ''' Only sets the flag; the running loop ends at its next page or image check. DoEvents lets the
    ''' async handler keep going.
    ''' </summary>
    Private Sub cmdStop_Click(sender As Object, e As EventArgs) Handles cmdStop.Click

        mbolStop = True
        cmdStop.Enabled = False

        Me.Activate()
        basComm.pDoevents()

    End Sub

    ''' <summary>
    ''' The handler awaits rendering, so the UI stays live during a run. mbolEvents blocks a second
    ''' run, whether it comes from a click or from txtFilePDF_DragDrop calling this handler
    ''' directly.
    ''' </summary>
    Private Async Sub cmdStart_Click(sender As Object, e As EventArgs) Handles cmdStart.Click

        If mbolEvents = True Then Exit Sub
        mbolEvents = True

        ' An empty path skips the work, but the tail below still resets the controls and the flag.
        If txtFilePDF.Text.Length = 0 Then
        Else
            basCommForm.pShowMessageLabel(Me, lblMessage, True, "Converting PDF to Tiff...", 3)
            basCommForm.pEnabledCommandBoutton(Me, False, False, True)
            cmdStop.Visible = True
            cmdStop.Enabled = True
            mbolStop = False
            basComm.pDoevents()

            ' The working folder is deleted and recreated, so every .tiff below starts as a new
            ' file. File.OpenWrite does not truncate an existing file.
            Dim strTempFolder As String = basFile.pAdd_PathFileNet(basFile.pGetPath2Temp, mPATH_TEMP)
            Dim strFileTiff As String = ""
            Dim strFileHead As String = "tempPdftoTiff_"
            Dim intPage As Integer = 0
            Dim objFileStream As FileStream = Nothing
            Dim objRandomStream As IRandomAccessStream = Nothing
            Dim objBitmap As Bitmap = Nothing
            Dim strFilePDF As String = txtFilePDF.Text.Trim
            Dim strMsg As String = ""
            Dim lstFileTiff As New List(Of String)
            Dim objImage As Image = Nothing
            Dim objEngine As TesseractEngine = Nothing
            Dim Idx As Integer = 0
            Dim strText As String = ""
            Dim strLine As String = "----#----1----#----2----#----3----#----4----#----5----#----6----#----7----#----8----#----9----#----0"
            Dim datSt As DateTime = Now

            basFile.pFolderDelete(strTempFolder)
            basCommNet4.pSleepDoEvents(100)
            basFile.pCreateFolder(strTempFolder)

            Try
                objFileStream = New FileStream(strFilePDF, FileMode.Open, FileAccess.Read)
                objRandomStream = objFileStream.AsRandomAccessStream()

                ' The PDF is read through a WinRT random-access wrapper over the FileStream, which
                ' PdfDocument needs. The stream must stay open until every page has been rendered.
                Dim objPdfDoc As PdfDocument = Await PdfDocument.LoadFromStreamAsync(objRandomStream)

                objProgressBar.Visible = True
                objProgressBar.Value = 1
                objProgressBar.Minimum = 0
                ' Maximum is PageCount+1, so the bar can count up during rendering and back down
                ' during OCR without going below zero. For 5 pages, Maximum is 6: rendering pages
                ' 2 to 5 raises Value from 1 to 5, and OCR starts at 6 and ends at 1 after 5
                ' images.
                objProgressBar.Maximum = CInt(objPdfDoc.PageCount + 1)
                basComm.pDoevents()

                '* 1ページ目
                strFileTiff = basFile.pAdd_PathFileNet(strTempFolder, strFileHead & intPage.ToString("000") & ".tiff")
                lstFileTiff.Add(strFileTiff)

                ' The first page is handled outside the loop so that the TIFF codec lookup below
                ' runs once and is reused for later pages.
                Using objPdfPage As PdfPage = objPdfDoc.GetPage(0)
                    Using objWrite As FileStream = File.OpenWrite(strFileTiff)
                        Using objRas As IRandomAccessStream = objWrite.AsRandomAccessStream()
                            Dim objOption As New PdfPageRenderOptions
                            objOption.IsIgnoringHighContrast = True
                            ' Pages are rendered at three times their reported size. A 612 x 792
                            ' page becomes 1836 x 2376 pixels.
                            objOption.DestinationHeight = CUInt(objPdfPage.Size.Height * 3.0)
                            objOption.DestinationWidth = CUInt(objPdfPage.Size.Width * 3.0)
                            Await objPdfPage.RenderToStreamAsync(objRas, objOption)
                            Await objRas.FlushAsync()
                        End Using
                    End Using
                End Using

                ' The rendered file is read into memory before the Bitmap is made, so the file is
                ' not held open when Save overwrites the same path with the TIFF re-encoding.
                objBitmap = New Bitmap(New MemoryStream(File.ReadAllBytes(strFileTiff)))
                objBitmap.SetResolution(300, 300)

                ' First throws if no TIFF encoder is installed, and the Catch below reports it.
                Dim objCodecInfo As ImageCodecInfo = ImageCodecInfo.GetImageEncoders().First(Function(enc) enc.MimeType = "image/tiff")
                Dim objEncoderParams As New EncoderParameters With {
                    .Param = New EncoderParameter() {
                        New EncoderParameter(Encoder.Compression, CLng(EncoderValue.CompressionLZW)),
                        New EncoderParameter(Encoder.ColorDepth, 8L),
                        New EncoderParameter(Encoder.SaveFlag, CLng(EncoderValue.MultiFrame))}}

                objBitmap.Save(strFileTiff, objCodecInfo, objEncoderParams)
                objBitmap.Dispose()

                '* 2ページ目以降
                For uintPage As UInteger = 1 To objPdfDoc.PageCount - 1UI

                    ' For a one-page PDF the range 1 To 0 is empty. A stop here leaves only the
                    ' pages rendered so far in lstFileTiff.
                    If mbolStop = True Then Exit For

                    objProgressBar.Value += 1

                    ' intPage numbers the files 000, 001, … in page order, and lstFileTiff keeps
                    ' that order for OCR.
                    intPage += 1
                    strFileTiff = basFile.pAdd_PathFileNet(strTempFolder, strFileHead & intPage.ToString("000") & ".tiff")
                    lstFileTiff.Add(strFileTiff)
                    basComm.pDoevents()

                    Using objPdfPage As PdfPage = objPdfDoc.GetPage(uintPage)
                        Using objWrite As FileStream = File.OpenWrite(strFileTiff)
                            Using objRas As IRandomAccessStream = objWrite.AsRandomAccessStream()
                                Dim objOption As New PdfPageRenderOptions
                                objOption.IsIgnoringHighContrast = True
                                objOption.DestinationHeight = CUInt(objPdfPage.Size.Height * 3.0)
                                objOption.DestinationWidth = CUInt(objPdfPage.Size.Width * 3.0)
                                Await objPdfPage.RenderToStreamAsync(objRas, objOption)
                                Await objRas.FlushAsync()
                            End Using
                        End Using
                    End Using

                    ' This repeats the first-page steps: render, reload from memory, set 300 dpi,
                    ' and re-save as LZW TIFF over the same file.
                    objBitmap = New Bitmap(New MemoryStream(File.ReadAllBytes(strFileTiff)))
                    objBitmap.SetResolution(300, 300)

                    Dim objEncoderParamsPage As New EncoderParameters With {
                        .Param = New EncoderParameter() {
                            New EncoderParameter(Encoder.Compression, CLng(EncoderValue.CompressionLZW)),
                            New EncoderParameter(Encoder.ColorDepth, 8L),
                            New EncoderParameter(Encoder.SaveFlag, CLng(EncoderValue.MultiFrame))}}

                    objBitmap.Save(strFileTiff, objCodecInfo, objEncoderParamsPage)
                    objBitmap.Dispose()

                Next

                ' The PDF stream is closed once rendering is done, before the long OCR phase.
                objFileStream.Close()

                '* OCR
                lblMessage.Text = "OCR. Decoding in progress..."

                ' Tesseract language data for "jpn" is loaded from the application path. If it
                ' cannot be found, the exception goes to the Catch below.
                objEngine = New TesseractEngine(basFile.pGetAppPath, "jpn")

                objProgressBar.Value = objProgressBar.Maximum

                For Idx = 0 To lstFileTiff.Count - 1

                    ' mbolStop is still True after a stop during rendering, so this loop then
                    ' exits at once and the saved text holds only the header and the stop marker.
                    If mbolStop = True Then Exit For

                    objProgressBar.Value -= 1

                    ' Image.FromFile keeps the file open until Dispose, which happens at the end
                    ' of each pass, before the files are deleted after the loop.
                    objImage = Image.FromFile(lstFileTiff(Idx))

                    Dim objOcrPage As Page = objEngine.Process(CType(objImage, Bitmap))

                    ' Each page's text gets a "Page : n" line and a ruler line. Page numbers are
                    ' 1-based, from the list index.
                    strText &= "Page : " & (Idx + 1).ToString & vbCrLf & strLine & vbCrLf & objOcrPage.GetText()

                    basComm.pDoevents()

                    objOcrPage.Dispose()
                    objImage.Dispose()

                Next

                objProgressBar.Visible = False

                ' This runs on a normal finish and after a stop, so a partial result is still
                ' saved.
                SaveFileOCRText(strFilePDF, strText, datSt)

                For Idx = 0 To lstFileTiff.Count - 1
                    Dim strErr As String = ""
                    basFile.pFileDelete(lstFileTiff(Idx), strErr)
                Next

            Catch ex As Exception
                ' Any failure in rendering or OCR lands here. The text file is not written, and
                ' the temp folder is still removed below.
                strMsg = "There was an error in StartPDFToTiff"
                strMsg = strMsg & vbNewLine & " " & ex.Message
                If mbolAutoRun = True Then
                    '* 別の処理へ
                Else
                    MessageBox.Show(Me, strMsg, "confirmation", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End Try

            ' The engine, the page image and the PDF stream are released after an error too, and the
            ' image before the folder is deleted.
            If objEngine IsNot Nothing Then objEngine.Dispose()
            If objImage IsNot Nothing Then objImage.Dispose()
            If objFileStream IsNot Nothing Then objFileStream.Close()

            ' Deleting the folder clears any TIFFs left by an error or a stop.
            basFile.pFolderDelete(strTempFolder)
        End If

        ' The reset runs whether or not work was done, so the Stop button, the progress bar and
        ' the label are always hidden again.
        mbolStop = False
        cmdStop.Visible = False
        objProgressBar.Visible = False

        basCommForm.pShowMessageLabel(Me, lblMessage, False, "変換中です...", 3)
        basCommForm.pEnabledCommandBoutton(Me, True, False, True)

        ' Cleared last, so a new run can only start after the controls are restored.
        mbolEvents = False

    End Sub

    ''' <summary>
    ''' Accepts exactly one existing file with a PDF extension. The path is placed in the text box,
    ''' and after a Yes the conversion starts by calling cmdStart_Click directly.
    ''' </summary>
    Private Sub txtFilePDF_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles txtFilePDF.DragDrop

        Dim strsFilePDF() As String
        Dim atts As System.IO.FileAttributes = FileAttributes.Directory
        ' The default message covers the directory case, which sets nothing else.
        Dim strMsg As String = "Folders cannot be added."
        Dim intAccepted As Integer = 0

        Dim strExtnd As String = ""

        Dim msgRet As MsgBoxResult = MsgBoxResult.No

        strsFilePDF = CType(e.Data.GetData(DataFormats.FileDrop), String())

        ' A single dropped folder reaches the attribute check below. Two or more items are refused
        ' before any check.
        If strsFilePDF.Length > 1 Then
            strMsg = "Multiple files cannot be processed."
        Else

            atts = File.GetAttributes(strsFilePDF(0))

            If (atts And FileAttributes.Directory) = FileAttributes.Directory = True Then
            Else
                strExtnd = basFile.pGetFileName2ExtendNameNet(strsFilePDF(0))
                ' The extension check ignores case, so ".pdf" and ".PDF" both pass.
                If strExtnd.ToUpper <> "PDF" Then
                    strMsg = "Can only process PDF files."
                Else
                    intAccepted = 1
                    txtFilePDF.Text = strsFilePDF(0)
                End If
            End If

        End If

        If intAccepted = 0 Then
            MessageBox.Show(Me, strMsg, "confirmation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else

            ' Activating first brings the question box up over other windows after a drop from
            ' another application.
            Me.Activate()

            strMsg = "Start Convert PDF To Text ?"

            msgRet = MessageBox.Show(Me, strMsg, "confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

            ' MessageBox returns a DialogResult, and this compares it with MsgBoxResult.No; both
            ' enums give No the same value.
            If msgRet = MsgBoxResult.No Then
            Else
                cmdStart_Click(sender, e)
            End If

        End If

        txtFilePDF.Focus()
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Allows a copy effect only for file lists, so other dragged data shows the no-drop cursor and
    ''' never reaches DragDrop.
    ''' </summary>
    Private Sub txtFilePDF_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles txtFilePDF.DragEnter

        ' D&Dされたデータがファイル名を格納したリストであれば
        If e.Data.GetDataPresent(DataFormats.FileDrop) = False Then Exit Sub

        ' ドラッグ時のマウスカーソルを[コピー]にする
        e.Effect = DragDropEffects.Copy

    End Sub

    ''' <summary>
    ''' The .ini name is the executable route name plus the form name. On eGet only the FOLDER: key
    ''' is applied to the text box. On eSave the file is rewritten with a header and that one key.
    ''' </summary>
    Private Sub GetSaveFormSetting(ByVal bolGet As basComm.eGetSave)

        Dim strPath As String = basFile.pGetPath2NasubyAppSettingExeRoute()
        Dim strFile As String

        Dim strLine As String
        Dim miPos As Integer = 0
        Dim strKeyName As String
        Dim strValue As String = ""
        Dim datValue As Double = 0.0
        Dim bolValue As Boolean = False

        '*********************************************************************
        '* exeのバージョン情報を作成(起動元情報入り).exeの直下にsettingフォルダを作成するように
        '*********************************************************************
        strFile = basFile.pAdd_PathFile(strPath, basFile.pGetApp2RouteExecuteName() & "_" & Me.Name & ".ini")

        If bolGet = basComm.eGetSave.eGet Then
            '*****************************************************************
            '* 復元
            '*****************************************************************
            txtFilePDF.Text = ""

            If System.IO.File.Exists(strFile) = False Then
                Exit Sub
            End If

            Dim sr As New System.IO.StreamReader(strFile, System.Text.Encoding.GetEncoding("Shift-JIS"))

            Try
                Do
                    strLine = sr.ReadLine
                    ' At end of file ReadLine returns Nothing, and in VB Nothing = "" is True, so
                    ' the last pass skips parsing before Loop Until ends the loop.
                    If strLine = "" Then
                    Else
                        ' The split is at the first colon, and the key keeps that colon.
                        ' "FOLDER:C:\a.pdf" gives key "FOLDER:" and value "C:\a.pdf". The header's
                        ' "# File Make Date:" line yields a key that matches no Case.
                        miPos = InStr(strLine, ":")
                        If miPos > 0 Then
                            '* 名称：Key
                            strKeyName = Mid(strLine, 1, miPos)
                            '* 値：
                            strValue = Mid(strLine, miPos + 1)
                            If UCase(strValue) = "TRUE" Then
                                bolValue = True
                            Else
                                bolValue = False
                            End If
                            '* Double切り替え(.iniから取得した値はあくまでStringなのだ!)
                            datValue = basComm.pIn2Number(strValue)

                            Select Case strKeyName
                                Case "FOLDER:"
                                    txtFilePDF.Text = strValue
                            End Select

                        End If
                    End If
                Loop Until strLine Is Nothing
                sr.Close()
            Catch ex As Exception
                '* 失敗してもどうしようもない
            End Try
        Else

            ' An old file that cannot be deleted is left as it is and nothing is written.
            If System.IO.File.Exists(strFile) = True Then
                Try
                    System.IO.File.Delete(strFile)
                Catch ex As Exception
                '* 失敗してもどうしようもない
                End Try

                If System.IO.File.Exists(strFile) = True Then
                    Exit Sub
                End If
            End If

            Dim objSw As New StreamWriter(strFile, False, System.Text.Encoding.GetEncoding("Shift-JIS"))

            Try

                objSw.WriteLine("------------------------------------------------------")
                objSw.WriteLine("# File Make Date:" & Format(Now, "yyyy/MM/dd HH:mm:ss"))
                objSw.WriteLine("------------------------------------------------------")
                ' The saved line must keep the "FOLDER:" spelling that the restore branch matches.
                objSw.WriteLine("FOLDER:" & Me.txtFilePDF.Text.Trim)

                objSw.Close()

            Catch ex As Exception
                '* 失敗してもどうしようもない
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Writes the OCR text under the executable's output folder, in a file whose name starts with
    ''' the current timestamp, then offers to open it. Errors are shown here instead of being passed
    ''' to cmdStart_Click.
    ''' </summary>
    Private Sub SaveFileOCRText(ByVal strFilePDF As String, ByVal strText As String, datSt As DateTime)

        Dim strTempFolder As String = ""

        strTempFolder = basFile.pAdd_PathFileNet(basFile.pGetPath2Exe, mPATH_TEMP)

        Dim strNameBase As String = basFile.pGetFilePathName2FileNameNet(strFilePDF)

        Dim strFile As String = basFile.pAdd_PathFileNet(strTempFolder, Now.ToString("yyyyMMddHHmmss") & "_" & strNameBase & ".txt")

        ' Splitting on LF alone leaves a CR at the end of each line, and Trim removes it below.
        Dim strLines() As String = strText.Split(vbLf)
        Dim strBef As String = ""
        Dim strAft As String = ""
        Dim stDateNow As DateTime = Now
        Dim strMsg As String = ""
        Dim msgRet As MsgBoxResult = MsgBoxResult.No
        Dim Idx As Integer = 0

        basFile.pCreateFolder(strTempFolder)

        lblMessage.Text = "Save File OCR Text..."
        Try

            Using objSw As New System.IO.StreamWriter(strFile, False, System.Text.Encoding.GetEncoding("Shift-JIS"))

                objSw.WriteLine("------------------------------------------------------")
                objSw.WriteLine("# PDF FILE      : " & strFilePDF)
                objSw.WriteLine("# START TIME    : " & datSt.ToString("yyyy/MM/dd HH:mm:ss"))
                objSw.WriteLine("# END   TIME    : " & stDateNow.ToString("yyyy/MM/dd HH:mm:ss"))
                ' The unlabeled header line holds the elapsed run time in minutes.
                objSw.WriteLine("#               : " & DateDiff(DateInterval.Minute, datSt, stDateNow))
                objSw.WriteLine("------------------------------------------------------")

                ' When stopped, the "<Stopped>" marker is written both before and after the text
                ' so it is seen at either end of the file.
                If mbolStop = False Then

                Else
                    objSw.WriteLine("")
                    objSw.WriteLine("<Stopped>")
                End If

                objSw.WriteLine("")

                For Idx = 0 To strLines.Length - 1
                    ' Each line is trimmed and all its spaces are removed. A line the same as the
                    ' one before it is not written again. For "a b", "ab", "", "" only "ab" and
                    ' one empty line are written. Because strBef starts empty, a leading empty
                    ' line is dropped.
                    strAft = strLines(Idx).Trim()
                    strAft = strAft.Replace(" ", "")
                    If strAft = strBef Then
                    Else
                        objSw.WriteLine(strAft)
                    End If
                    strBef = strAft
                Next

                If mbolStop = False Then

                Else
                    objSw.WriteLine("")
                    objSw.WriteLine("<Stopped>")
                End If


                objSw.Close()
            End Using

            lblMessage.Visible = False

            strMsg = "Open Text File"
            ' Yes passes the text file path to pOpenExplorer.
            msgRet = MessageBox.Show(strMsg, "confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

            If msgRet = MsgBoxResult.No Then
            Else
                basFile.pOpenExplorer(strFile)
            End If

        Catch ex As Exception
            '* 失敗してもどうしようもない
            strMsg = "There was an error in SaveFileOCRText"
            strMsg = strMsg & vbNewLine & " " & ex.Message
            If mbolAutoRun = True Then
                '* 別の処理へ
            Else
                MessageBox.Show(Me, strMsg, "confirmation", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try

    End Sub

End Class
