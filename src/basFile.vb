Imports System.IO

Module basFile
    ''' <summary> 実行中のexeのフォルダ </summary>
    Public Function pGetPath2Exe() As String
        ' Location is the path of the assembly that holds this code, so the folder is the one that
        ' holds that exe.
        pGetPath2Exe = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
    End Function

    ''' <summary> アプリのフォルダ(exeのフォルダ。Tesseractのjpn.traineddataもここ) </summary>
    Public Function pGetAppPath() As String
        pGetAppPath = pGetPath2Exe()
    End Function

    ''' <summary> ユーザーのテンポラリフォルダ </summary>
    Public Function pGetPath2Temp() As String
        pGetPath2Temp = Path.GetTempPath()
    End Function

    ''' <summary> パスにファイル名(フォルダ名)をつなぐ </summary>
    Public Function pAdd_PathFileNet(strPath As String, strName As String) As String
        pAdd_PathFileNet = Path.Combine(strPath, strName)
    End Function

    ''' <summary> パスにファイル名(フォルダ名)をつなぐ </summary>
    Public Function pAdd_PathFile(strPath As String, strName As String) As String
        pAdd_PathFile = pAdd_PathFileNet(strPath, strName)
    End Function

    ''' <summary> フォルダが無ければ作成する </summary>
    Public Sub pCreateFolder(strPath As String)
        If Directory.Exists(strPath) = False Then
            ' CreateDirectory also creates any missing parent folders.
            Directory.CreateDirectory(strPath)
        End If
    End Sub

    ''' <summary> フォルダを中身ごと削除する(無ければ何もしない) </summary>
    Public Sub pFolderDelete(strPath As String)
        If Directory.Exists(strPath) = True Then
            ' Passing True deletes the files and subfolders too. A non-empty folder would throw
            ' without it.
            Directory.Delete(strPath, True)
        End If
    End Sub

    ''' <summary> ファイルを削除する </summary>
    ''' <param name="strErr">失敗した時のエラー内容</param>
    Public Sub pFileDelete(strFile As String, ByRef strErr As String)
        ' strErr is cleared first, so callers can test for an empty string to mean success.
        ' File.Delete does not throw for a missing file, so a missing file also counts as success.
        strErr = ""
        Try
            File.Delete(strFile)
        Catch ex As Exception
            strErr = ex.Message
        End Try
    End Sub

    ''' <summary> パス付きファイル名からパス(フォルダ)を取得 </summary>
    Public Function pGetFilePathName2PathNameNet(strFile As String) As String
        pGetFilePathName2PathNameNet = Path.GetDirectoryName(strFile)
    End Function

    ''' <summary> パス付きファイル名から拡張子なしのファイル名を取得 </summary>
    Public Function pGetFilePathName2FileNameNet(strFile As String) As String
        pGetFilePathName2FileNameNet = Path.GetFileNameWithoutExtension(strFile)
    End Function

    ''' <summary> ファイル名から拡張子(.なし)を取得 </summary>
    Public Function pGetFileName2ExtendNameNet(strFile As String) As String
        ' GetExtension on "a.pdf" gives ".pdf" and this returns "pdf". A name without an extension
        ' gives "", and "a.tar.gz" gives only "gz".
        pGetFileName2ExtendNameNet = Path.GetExtension(strFile).TrimStart("."c)
    End Function

    ''' <summary> exeの直下のsettingフォルダ(無ければ作成する) </summary>
    Public Function pGetPath2NasubyAppSettingExeRoute() As String
        ' The folder is created on every call if it is missing, so callers such as
        ' pGetSaveFormSetting can write into the returned path at once.
        pGetPath2NasubyAppSettingExeRoute = pAdd_PathFileNet(pGetPath2Exe(), "setting")
        pCreateFolder(pGetPath2NasubyAppSettingExeRoute)
    End Function

    ''' <summary> 拡張子なしのexe名 </summary>
    Public Function pGetApp2RouteExecuteName() As String
        ' The exe name without its extension. The tests' setting files show it as ralvoLin.
        pGetApp2RouteExecuteName = Path.GetFileNameWithoutExtension(System.Reflection.Assembly.GetExecutingAssembly.Location)
    End Function

    ''' <summary> フォルダをエクスプローラーで開く。ファイルはその関連付けのアプリで開く </summary>
    Public Sub pOpenExplorer(strPath As String)
        ' Mono 6.8 never reaches xdg-open from a shell-executed path, so the opener is named.
        Dim strOpener As String = If(Environment.OSVersion.Platform = PlatformID.Win32NT, "explorer.exe", "xdg-open")
        ' The path is wrapped in quotes so that a path with spaces reaches the opener as one
        ' argument.
        Process.Start(strOpener, """" & strPath & """")
    End Sub
End Module
