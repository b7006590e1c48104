Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the real frmMain as the program joins it, under Xvfb and Mono. MessageBoxes are answered
''' by a timer; the opener is stubs/xdg-open, put on PATH by the README's test command.
''' </summary>
Public Class frmMainTests
    Implements IDisposable

    ''' <summary>
    ''' Every test path starts from the folder that holds frmMain's assembly, which is also where
    ''' the form writes setting and PdftoTiff.
    ''' </summary>
    Private ReadOnly mstrExe As String = Path.GetDirectoryName(GetType(frmMain).Assembly.Location)
    Private ReadOnly mstrPdf As String = Path.Combine(mstrExe, "data", "twopages.pdf")
    ''' <summary>
    ''' Four levels up from the exe folder, into stubs. The opener appends each path it is given to
    ''' this log, which Opened reads.
    ''' </summary>
    Private ReadOnly mstrLog As String = Path.Combine(mstrExe, "..", "..", "..", "..", "stubs", "xdg-open.log")
    Private ReadOnly mlstMessages As New List(Of String)
    Private mdlgAnswer As DialogResult
    Private WithEvents mobjTimer As New System.Windows.Forms.Timer With {.Interval = 50}
    Private mobjForm As frmMain

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts without saved settings,
    ''' output folder or opener log.
    ''' </summary>
    Public Sub New()
        For Each strFolder In {"setting", "PdftoTiff"}
            If Directory.Exists(Path.Combine(mstrExe, strFolder)) Then Directory.Delete(Path.Combine(mstrExe, strFolder), True)
        Next
        File.Delete(mstrLog)
    End Sub

    ''' <summary>
    ''' A form closed by cmdClose may already be disposed, so it is disposed only when it is still
    ''' open.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        mobjTimer.Dispose()
        If mobjForm IsNot Nothing AndAlso Not mobjForm.IsDisposed Then mobjForm.Dispose()
    End Sub

    ''' <summary>
    ''' DoEvents lets Load and the first paint run before the test touches the controls.
    ''' </summary>
    Private Function StartForm() As frmMain
        mobjForm = New frmMain
        mobjForm.Show()
        Application.DoEvents()
        Return mobjForm
    End Function

    ''' <summary> Runs the action, answering each MessageBox with dlgAnswer; returns their texts. </summary>
    Private Function Answer(dlgAnswer As DialogResult, objAction As Action) As List(Of String)
        ' The timer starts before the action because the action blocks inside a modal MessageBox
        ' loop. The timer's ticks run inside that loop and close the box.
        mdlgAnswer = dlgAnswer
        mlstMessages.Clear()
        mobjTimer.Start()
        objAction()
        mobjTimer.Stop()
        ' A copy is returned so that a later Answer, which clears mlstMessages, does not change
        ' lists that earlier asserts still hold.
        Return New List(Of String)(mlstMessages)
    End Function

    Private Sub mobjTimer_Tick(sender As Object, e As EventArgs) Handles mobjTimer.Tick
        ' OpenForms is copied with ToList because setting DialogResult closes the box and changes
        ' the collection during the loop.
        For Each objForm As Form In Application.OpenForms.Cast(Of Form).ToList
            If objForm.GetType.Name = "MessageBoxForm" AndAlso objForm.Visible Then
                ' The text is read by reflection from the private field msgbox_text of the
                ' MessageBoxForm type, because that form exposes no public member for it.
                mlstMessages.Add(CStr(objForm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(objForm)))
                objForm.DialogResult = mdlgAnswer
            End If
        Next
    End Sub

    Private Sub Drop(ParamArray strFiles() As String)
        ' The data carries a FileDrop string array, just as a drop from a file manager would.
        Dim objArgs As New DragEventArgs(New DataObject(DataFormats.FileDrop, strFiles), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
        ' OnDragDrop is protected, so it is called by reflection on txtFilePDF. This raises the
        ' same DragDrop handlers that a real drop would.
        GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(mobjForm.txtFilePDF, {objArgs})
    End Sub

    ''' <summary> The lines that the opener stub logged, waiting a little for it to run. </summary>
    Private Function Opened(intCount As Integer) As String()
        ' The log is polled every 300 ms for up to 10 seconds, and the last lines read are
        ' returned. Opened(0) sleeps once and reads once, because any length satisfies 0.
        Dim datEnd As DateTime = Now.AddSeconds(10)
        Dim strLines() As String = {}
        Do
            Thread.Sleep(300)
            If File.Exists(mstrLog) Then strLines = File.ReadAllLines(mstrLog)
        Loop Until strLines.Length >= intCount OrElse Now > datEnd
        Return strLines
    End Function

    Private Function OutputText() As String
        Dim strFiles() As String = Directory.GetFiles(Path.Combine(mstrExe, "PdftoTiff"), "*_twopages.txt")
        ' Exactly one output file must exist, named with a 14-digit stamp, for example
        ' 20240101123045_twopages.txt.
        Assert.Single(strFiles)
        Assert.Matches("[/\\]\d{14}_twopages\.txt$", strFiles(0))
        Return File.ReadAllText(strFiles(0), Encoding.GetEncoding("Shift-JIS"))
    End Function

    <DllImport("libc")> Private Shared Function fopen(strPath As String, strMode As String) As IntPtr
    End Function
    <DllImport("libc")> Private Shared Function fclose(ptrFile As IntPtr) As Integer
    End Function
    ''' <summary>
    ''' malloc_info writes glibc's heap statistics as XML to a C FILE stream. The options argument
    ''' must be 0.
    ''' </summary>
    <DllImport("libc")> Private Shared Function malloc_info(intOptions As Integer, ptrFile As IntPtr) As Integer
    End Function

    ''' <summary> The bytes of native memory in use from malloc, over all of glibc's arenas. </summary>
    Private Shared Function NativeBytesInUse() As Long
        Dim strFile As String = Path.GetTempFileName()
        Dim ptrFile As IntPtr = fopen(strFile, "w")
        malloc_info(0, ptrFile)
        fclose(ptrFile)
        ' The totals follow the last arena: what is taken from the system, less what is free, plus mmap.
        Dim strTotals As String = File.ReadAllText(strFile).Split({"</heap>"}, StringSplitOptions.None).Last
        File.Delete(strFile)
        ' The lambda picks the size attribute of the first element whose type attribute equals
        ' strType.
        Dim Size = Function(strType As String) CLng(Regex.Match(strTotals, "type=""" & strType & """[^>]* size=""(\d+)""").Groups(1).Value)
        Return Size("current") - Size("fast") - Size("rest") + Size("mmap")
    End Function

    ''' <summary>
    ''' CloseForm sets a path and a position, then closes through the button, which stores both for
    ''' the next start.
    ''' </summary>
    Private Sub CloseForm(strPdf As String, intLeft As Integer, intTop As Integer)
        Dim objForm As frmMain = StartForm()
        objForm.txtFilePDF.Text = strPdf
        objForm.Location = New Point(intLeft, intTop)
        Application.DoEvents()
        objForm.cmdClose.PerformClick()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub StartShowsVersionTitleAndRestoresLastClose()
        CloseForm(mstrPdf, 123, 77)

        ' A second form in the same process must restore what the first one saved on close.
        Dim objForm As frmMain = StartForm()

        Assert.Equal("PDFtoTextOnOCR ver : 1.0.0 β", objForm.Text)
        Assert.Equal(mstrPdf, objForm.txtFilePDF.Text)
        Assert.Equal(New Point(123, 77), objForm.Location)
        ' The stop button stays hidden until a run starts.
        Assert.False(objForm.cmdStop.Visible)
    End Sub

    <Fact>
    Public Sub CloseSavesPathAndPosition()
        CloseForm(mstrPdf, 140, 90)

        Dim strSetting As String = Path.Combine(mstrExe, "setting")
        ' The settings file names follow the [exe name]_[form name] pattern, and this one is read
        ' as Shift-JIS, as the form writes it.
        Assert.Contains("FOLDER:" & mstrPdf & Environment.NewLine, File.ReadAllText(Path.Combine(strSetting, "ralvoLin_frmMain.ini"), Encoding.GetEncoding("Shift-JIS")))
        Dim strForm As String = File.ReadAllText(Path.Combine(strSetting, "ralvoLin_frmMain_Form.ini"))
        Assert.Contains("LEFT:140", strForm)
        Assert.Contains("TOP:90", strForm)
    End Sub

    <Fact>
    Public Sub DropTakesOnePdfAndRefusesTheRest()
        Dim strUpper As String = Path.Combine(Path.GetTempPath(), "ralvoLinDrop.PDF")
        Dim strText As String = Path.Combine(Path.GetTempPath(), "ralvoLinDrop.txt")
        ' An upper-case .PDF name shows that the extension check ignores letter case.
        File.Copy(mstrPdf, strUpper, True)
        File.WriteAllText(strText, "text")
        Dim objForm As frmMain = StartForm()

        Assert.Equal({"Multiple files cannot be processed."}, Answer(DialogResult.OK, Sub() Drop(strUpper, mstrPdf)))
        Assert.Equal({"Folders cannot be added."}, Answer(DialogResult.OK, Sub() Drop(Path.GetTempPath())))
        Assert.Equal({"Can only process PDF files."}, Answer(DialogResult.OK, Sub() Drop(strText)))
        ' Each refused drop leaves the path box empty.
        Assert.Equal("", objForm.txtFilePDF.Text)

        ' Answering No keeps the dropped path but starts no run, so no output folder is created.
        Assert.Equal({"Start Convert PDF To Text ?"}, Answer(DialogResult.No, Sub() Drop(strUpper)))
        Assert.Equal(strUpper, objForm.txtFilePDF.Text)
        Assert.False(Directory.Exists(Path.Combine(mstrExe, "PdftoTiff")))
    End Sub

    <Fact>
    Public Sub ConvertWritesOcrTextAndOpensIt()
        Dim objForm As frmMain = StartForm()
        ' Collecting the garbage and waiting for finalizers before taking the baseline keeps
        ' native memory that earlier objects still held from counting in the difference.
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Dim lngNative As Long = NativeBytesInUse()

        ' Yes answers both prompts: the start prompt, so the run converts, and the open prompt, so
        ' the text file is opened.
        Assert.Equal({"Start Convert PDF To Text ?", "Open Text File"}, Answer(DialogResult.Yes, Sub() Drop(mstrPdf)))

        ' The OCR engine holds some 30 MB of native memory for jpn; the run releases it when it ends.
        Assert.InRange(NativeBytesInUse() - lngNative, Long.MinValue, 16L * 1024 * 1024)

        ' The header, both page markers with their ruler lines, and each page's OCR text must all
        ' appear in the output.
        Dim strText As String = OutputText()
        Assert.Contains("# PDF FILE      : " & mstrPdf, strText)
        Assert.Matches("# START TIME    : .+\n# END   TIME    : .+\n#               : \d+\r?\n", strText)
        Assert.Matches("Page:1\r?\n----#----1", strText)
        Assert.Matches("Page:2\r?\n----#----1", strText)
        Assert.Matches("PAGEONE\s*12345", strText)
        Assert.Matches("PAGETWO\s*67890", strText)
        Assert.DoesNotContain("<Stopped>", strText)
        Assert.False(Directory.Exists(Path.Combine(Path.GetTempPath(), "PdftoTiff")))
        ' The opener must have received exactly the one output file.
        Assert.Equal(Directory.GetFiles(Path.Combine(mstrExe, "PdftoTiff")), Opened(1))
        Assert.True(objForm.cmdStart.Enabled)
    End Sub

    <Fact>
    Public Sub StartDoesNothingWhenEmptyAndReportsANonPdf()
        Dim strFake As String = Path.Combine(Path.GetTempPath(), "ralvoLinNotPdf.pdf")
        File.WriteAllText(strFake, "this is no PDF")
        Dim objForm As frmMain = StartForm()

        ' With an empty path the click shows no message and creates no output folder.
        Assert.Empty(Answer(DialogResult.OK, Sub() objForm.cmdStart.PerformClick()))
        Assert.False(Directory.Exists(Path.Combine(mstrExe, "PdftoTiff")))

        objForm.txtFilePDF.Text = strFake
        ' A file named .pdf but holding no PDF fails the run with one error message. The checks
        ' below show the controls and the temp folder restored as after a normal run.
        Dim lstMessages As List(Of String) = Answer(DialogResult.OK, Sub() objForm.cmdStart.PerformClick())
        Assert.Single(lstMessages)
        Assert.StartsWith("There was an error in StartPDFToTiff", lstMessages(0))
        Assert.True(objForm.cmdStart.Enabled)
        Assert.True(objForm.cmdClose.Enabled)
        Assert.False(objForm.cmdStop.Visible)
        Assert.False(Directory.Exists(Path.Combine(Path.GetTempPath(), "PdftoTiff")))
    End Sub

    <Fact>
    Public Sub StopEndsTheRunBetweenPages()
        Dim objForm As frmMain = StartForm()
        objForm.txtFilePDF.Text = mstrPdf
        ' Stop is clicked as soon as it shows; the click is taken when the run next processes messages.
        Dim bolEnabledInRun() As Boolean = Nothing
        AddHandler objForm.cmdStop.VisibleChanged,
            Sub()
                If Not objForm.cmdStop.Visible Then Exit Sub
                bolEnabledInRun = {objForm.cmdStart.Enabled, objForm.cmdClose.Enabled, objForm.txtFilePDF.Enabled}
                ' BeginInvoke queues the click, so the run takes it at its next message pass
                ' instead of inside this handler.
                objForm.BeginInvoke(New Action(AddressOf objForm.cmdStop.PerformClick))
            End Sub

        ' cmdStart asks no start prompt, unlike a drop, so the only message is the open prompt,
        ' which No declines.
        Assert.Equal({"Open Text File"}, Answer(DialogResult.No, Sub() objForm.cmdStart.PerformClick()))

        Dim strText As String = OutputText()
        ' During the run the buttons are off and the path box still takes a drop.
        Assert.Equal({False, False, True}, bolEnabledInRun)
        Assert.Contains("<Stopped>", strText)
        ' The run stops after page 1, so no Page:2 marker is written.
        Assert.DoesNotContain("Page:2", strText)
        Assert.False(Directory.Exists(Path.Combine(Path.GetTempPath(), "PdftoTiff")))
        Assert.False(objForm.cmdStop.Visible)
        Assert.True(objForm.cmdStart.Enabled)
        ' The open prompt was declined, so the opener must not have run.
        Assert.Empty(Opened(0))
    End Sub

    <Fact>
    Public Sub OpenPdfFolderOpensTheFolderOfThePathOnly()
        Dim objForm As frmMain = StartForm()
        ' With an empty path, this click opens nothing.
        objForm.cmdOpenFolder.PerformClick()

        objForm.txtFilePDF.Text = mstrPdf
        objForm.cmdOpenFolder.PerformClick()

        ' The folder of the PDF is opened, not the file itself.
        Assert.Equal({Path.GetDirectoryName(mstrPdf)}, Opened(1))
    End Sub

    <Fact>
    Public Sub OpenConvertFolderCreatesAndOpensIt()
        Dim objForm As frmMain = StartForm()
        ' The PdftoTiff folder does not exist yet (the constructor removed it), so the click must
        ' create it before opening it.
        objForm.cmdFolderConvert.PerformClick()

        Dim strFolder As String = Path.Combine(mstrExe, "PdftoTiff")
        Assert.True(Directory.Exists(strFolder))
        Assert.Equal({strFolder}, Opened(1))
    End Sub
End Class
