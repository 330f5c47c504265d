' Stand-in for the Microsoft Scripting Runtime's FileSystemObject, a Windows COM library that
' this machine lacks. Only the members that clsCmnFile calls, done with System.IO.

''' <summary>
''' ファイルシステム
''' </summary>
''' <remarks></remarks>
Public Class FileSystemObject

    ' Path parts split at "\" and at "/", so Windows paths and this machine's paths both work.
    Private Shared ReadOnly aSeparator() As Char = {"\"c, "/"c}

    ''' <summary>
    ''' 拡張子名取得
    ''' </summary>
    ''' <param name="sPath">ファイルパス</param>
    ''' <returns>ドットを除いた拡張子、無い場合は空文字</returns>
    ''' <remarks></remarks>
    Public Function GetExtensionName(ByVal sPath As String) As String
        Dim sName As String = GetLastPart(sPath)
        Dim iDot As Integer = sName.LastIndexOf("."c)
        Return If(iDot < 0, "", sName.Substring(iDot + 1))
    End Function

    ''' <summary>
    ''' ベース名取得
    ''' </summary>
    ''' <param name="sPath">ファイルパス</param>
    ''' <returns>拡張子を除いたファイル名</returns>
    ''' <remarks></remarks>
    Public Function GetBaseName(ByVal sPath As String) As String
        Dim sName As String = GetLastPart(sPath)
        Dim iDot As Integer = sName.LastIndexOf("."c)
        Return If(iDot < 0, sName, Left(sName, iDot))
    End Function

    ''' <summary>
    ''' 親フォルダ名取得
    ''' </summary>
    ''' <param name="sPath">ファイルパス</param>
    ''' <returns>最後の区切りより前の部分、無い場合は空文字</returns>
    ''' <remarks></remarks>
    Public Function GetParentFolderName(ByVal sPath As String) As String
        Dim iSeparator As Integer = sPath.LastIndexOfAny(aSeparator)
        Return If(iSeparator < 0, "", Left(sPath, iSeparator))
    End Function

    ''' <summary>
    ''' ドライブ名取得
    ''' </summary>
    ''' <param name="sPath">ファイルパス</param>
    ''' <returns>"C:"、"\\server\share"、それ以外は空文字</returns>
    ''' <remarks></remarks>
    Public Function GetDriveName(ByVal sPath As String) As String
        If sPath Like "[A-Za-z]:*" Then
            Return Left(sPath, 2)
        End If

        If sPath Like "[\/][\/]*" Then
            ' A UNC path's drive runs up to the separator after the share name.
            Dim iEnd As Integer = sPath.IndexOfAny(aSeparator, 2)
            If iEnd >= 0 Then
                iEnd = sPath.IndexOfAny(aSeparator, iEnd + 1)
            End If
            Return If(iEnd < 0, sPath, Left(sPath, iEnd))
        End If

        Return ""
    End Function

    ''' <summary>
    ''' 絶対パス名取得
    ''' </summary>
    ''' <param name="sPath">ファイルパス</param>
    ''' <returns>現在のディレクトリを基にしたフルパス（存在は確認しない）</returns>
    ''' <remarks></remarks>
    Public Function GetAbsolutePathName(ByVal sPath As String) As String
        Return IO.Path.GetFullPath(sPath)
    End Function

    ''' <summary>
    ''' ファイル存在確認
    ''' </summary>
    ''' <param name="sPath">ファイルパス</param>
    ''' <returns>True＝ファイルが存在する（フォルダは含まない）</returns>
    ''' <remarks></remarks>
    Public Function FileExists(ByVal sPath As String) As Boolean
        Return IO.File.Exists(sPath)
    End Function

    ''' <summary>
    ''' フォルダー存在確認
    ''' </summary>
    ''' <param name="sPath">フォルダパス</param>
    ''' <returns>True＝フォルダが存在する</returns>
    ''' <remarks></remarks>
    Public Function FolderExists(ByVal sPath As String) As Boolean
        Return IO.Directory.Exists(sPath)
    End Function

    ''' <summary>
    ''' ファイルバージョン取得
    ''' </summary>
    ''' <param name="sPath">ファイルパス</param>
    ''' <returns>ファイルバージョン、無い場合は空文字</returns>
    ''' <remarks></remarks>
    Public Function GetFileVersion(ByVal sPath As String) As String
        Return If(FileVersionInfo.GetVersionInfo(sPath).FileVersion, "")
    End Function

    ''' <summary>
    ''' ファイル取得
    ''' </summary>
    ''' <param name="sPath">ファイルパス</param>
    ''' <returns>ファイル（存在しない場合はエラー）</returns>
    ''' <remarks></remarks>
    Public Function GetFile(ByVal sPath As String) As File
        If Not FileExists(sPath) Then
            Throw New IO.FileNotFoundException("File not found", sPath)
        End If
        Return New File(sPath)
    End Function

    Private Function GetLastPart(ByVal sPath As String) As String
        Return Mid(sPath, sPath.LastIndexOfAny(aSeparator) + 2)
    End Function

End Class
