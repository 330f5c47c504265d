' Wraps the Scripting runtime's FileSystemObject to split paths into parts, test whether files or
' folders exist, read file properties as text and copy, delete or move single files. Each method
' creates its own FileSystemObject, uses it for one call and drops it, so the methods share no
' state and can be called in any order. The optional flag on the text-returning methods
' upper-cases the finished result. The property readers let errors from a missing file reach the
' caller. The copy, delete and move methods catch every exception and report it as False instead.
Imports Scripting

''' <summary>
''' ファイルインタフェース欄
''' </summary>
''' <remarks></remarks>
Public Class clsCmnFile

#Region "● パス関連"

    ''' <summary>
    ''' ファイル名変換
    ''' </summary>
    ''' <param name="sFileString">ファイルパス</param>
    ''' <param name="bUCase">大文字・小文字を判別する場合は、True（初期値：False）</param>
    ''' <returns>ファイル名部分</returns>
    ''' <remarks></remarks>
    Public Function CnvFNFileName( _
        ByVal sFileString As String, _
        Optional ByVal bUCase As Boolean = False) As String

        ' Tracing "C:\data\report.txt": the extension is "txt" and the base name is "report", so
        ' the result is "report.txt", or "REPORT.TXT" when the flag is set.
        Dim locFileSystem As New FileSystemObject
        Dim sExtension As String = locFileSystem.GetExtensionName(sFileString)
        CnvFNFileName = locFileSystem.GetBaseName(sFileString)
        ' A dot is added only when an extension exists, so "C:\data\README" gives "README" with no
        ' trailing dot.
        If sExtension <> "" Then
            CnvFNFileName = CnvFNFileName & "." & sExtension
        End If

        ' The flag upper-cases the result rather than changing how names are matched, so callers
        ' comparing names can pass True on both sides.
        If bUCase = True Then
            CnvFNFileName = UCase(CnvFNFileName)
        End If

        ' Only the local reference is dropped here; each call builds a fresh object, so nothing
        ' carries over between calls.
        locFileSystem = Nothing
    End Function

    ''' <summary>
    ''' ファイルベース名変換
    ''' </summary>
    ''' <param name="sFileString">ファイルパス</param>
    ''' <param name="bUCase">大文字・小文字を判別する場合は、True（初期値：False）</param>
    ''' <returns>ファイルベース名</returns>
    ''' <remarks></remarks>
    Public Function CnvFNBaseName( _
        ByVal sFileString As String, _
        Optional ByVal bUCase As Boolean = False) As String

        Dim locFileSystem As New FileSystemObject
        ' Only the last extension is removed, so "archive.tar.gz" gives "archive.tar".
        CnvFNBaseName = locFileSystem.GetBaseName(sFileString)

        If bUCase = True Then
            CnvFNBaseName = UCase(CnvFNBaseName)
        End If

        locFileSystem = Nothing
    End Function

    ''' <summary>
    ''' 拡張子変換
    ''' </summary>
    ''' <param name="sFileString">ファイルパス</param>
    ''' <param name="bUCase">大文字・小文字を判別する場合は、True（初期値：False）</param>
    ''' <returns>ファイル拡張子名</returns>
    ''' <remarks></remarks>
    Public Function CnvFNExtensionName( _
        ByVal sFileString As String, _
        Optional ByVal bUCase As Boolean = False) As String

        Dim locFileSystem As New FileSystemObject
        ' The extension comes back without its dot, so "C:\data\report.txt" gives "txt". A path
        ' with no extension gives an empty string.
        CnvFNExtensionName = locFileSystem.GetExtensionName(sFileString)

        If bUCase = True Then
            CnvFNExtensionName = UCase(CnvFNExtensionName)
        End If

        locFileSystem = Nothing
    End Function

    ''' <summary>
    ''' フォルダ名変換
    ''' </summary>
    ''' <param name="sFileString">ファイルパス</param>
    ''' <param name="bUCase">大文字・小文字を判別する場合は、True（初期値：False）</param>
    ''' <returns>フォルダ名</returns>
    ''' <remarks></remarks>
    Public Function CnvFNFolderName( _
        ByVal sFileString As String, _
        Optional ByVal bUCase As Boolean = False) As String

        Dim locFileSystem As New FileSystemObject
        ' This works on the text alone. "C:\data\report.txt" gives "C:\data", and the path does
        ' not need to exist.
        CnvFNFolderName = locFileSystem.GetParentFolderName(sFileString)

        If bUCase = True Then
            CnvFNFolderName = UCase(CnvFNFolderName)
        End If

        locFileSystem = Nothing
    End Function

    ''' <summary>
    ''' フルパス名変換
    ''' </summary>
    ''' <param name="sFileString">ファイルパス</param>
    ''' <param name="bUCase">大文字・小文字を判別する場合は、True（初期値：False）</param>
    ''' <returns>ファイルフルパス名</returns>
    ''' <remarks></remarks>
    Public Function CnvFNFullPathName( _
        ByVal sFileString As String, _
        Optional ByVal bUCase As Boolean = False) As String

        Dim locFileSystem As New FileSystemObject
        ' A relative path is resolved against the process's current directory, so the same input
        ' can give different results when that directory changes.
        CnvFNFullPathName = locFileSystem.GetAbsolutePathName(sFileString)

        If bUCase = True Then
            CnvFNFullPathName = UCase(CnvFNFullPathName)
        End If

        locFileSystem = Nothing
    End Function

    ''' <summary>
    ''' ドライブ名変換
    ''' </summary>
    ''' <param name="sFileString">ファイルパス</param>
    ''' <param name="bUCase">大文字・小文字を判別する場合は、True（初期値：False）</param>
    ''' <returns>ドライブ名</returns>
    ''' <remarks></remarks>
    Public Function CnvFNDriveName( _
        ByVal sFileString As String, _
        Optional ByVal bUCase As Boolean = False) As String

        Dim locFileSystem As New FileSystemObject
        ' For "C:\data\report.txt" this gives "C:". A path with no drive part gives an empty
        ' string.
        CnvFNDriveName = locFileSystem.GetDriveName(sFileString)

        If bUCase = True Then
            CnvFNDriveName = UCase(CnvFNDriveName)
        End If

        locFileSystem = Nothing
    End Function

    ''' <summary>
    ''' ファイル存在確認
    ''' </summary>
    ''' <param name="sFileString">ファイルパス</param>
    ''' <returns>True＝存在する、False＝存在しない</returns>
    ''' <remarks></remarks>
    Public Function ChkFNFile( _
        ByVal sFileString As String) As Boolean

        ' This default is always overwritten by the next call, which returns False rather than
        ' throwing for a path that is not there.
        ChkFNFile = False
        Dim locFileSystem As New FileSystemObject
        ' FileExists is False when the path names a folder, so use ChkFNFolder for directories.
        ChkFNFile = locFileSystem.FileExists(sFileString)

        locFileSystem = Nothing
    End Function

    ''' <summary>
    ''' フォルダー存在確認
    ''' </summary>
    ''' <param name="sFileString">ファイルパス</param>
    ''' <returns>True＝存在する、False＝存在しない</returns>
    ''' <remarks></remarks>
    Public Function ChkFNFolder( _
        ByVal sFileString As String) As Boolean

        ChkFNFolder = False
        Dim locFileSystem As New FileSystemObject
        ' FolderExists is False when the path names a file, the mirror of ChkFNFile.
        ChkFNFolder = locFileSystem.FolderExists(sFileString)

        locFileSystem = Nothing
    End Function

#End Region

#Region "● ファイル属性系"

    ''' <summary>
    ''' バージョン取得
    ''' </summary>
    ''' <param name="sFileString">ファイルパス</param>
    ''' <param name="bUCase">大文字・小文字を判別する場合は、True（初期値：False）</param>
    ''' <returns>ファイルバージョン</returns>
    ''' <remarks></remarks>
    Public Function GetFIVersion( _
        ByVal sFileString As String, _
        Optional ByVal bUCase As Boolean = False) As String

        Dim locFileSystem As New FileSystemObject
        ' GetFileVersion returns an empty string when the file carries no version resource, so
        ' callers should treat "" as "no version" and not as an error.
        GetFIVersion = locFileSystem.GetFileVersion(sFileString)

        If bUCase = True Then
            GetFIVersion = UCase(GetFIVersion)
        End If

        locFileSystem = Nothing
    End Function

    ''' <summary>
    ''' ファイル属性取得
    ''' </summary>
    ''' <param name="sFileString">ファイルパス</param>
    ''' <param name="bUCase">大文字・小文字を判別する場合は、True（初期値：False）</param>
    ''' <returns>ファイル属性情報</returns>
    ''' <remarks></remarks>
    Public Function GetFIAttrib( _
        ByVal sFileString As String, _
        Optional ByVal bUCase As Boolean = False) As String

        Dim locFileSystem As New FileSystemObject
        ' GetFile throws when the file is missing, and this method does not catch it, so callers
        ' should check with ChkFNFile first. The Attributes value is a bit-flag number assigned to
        ' a String, so the result is its decimal text (Archive alone gives "32"). Upper-casing has
        ' no effect on it.
        GetFIAttrib = _
            locFileSystem.GetFile(sFileString).Attributes

        If bUCase = True Then
            GetFIAttrib = UCase(GetFIAttrib)
        End If

        locFileSystem = Nothing
    End Function

    ''' <summary>
    ''' ファイル作成日時を取得
    ''' </summary>
    ''' <param name="sFileString">ファイルパス</param>
    ''' <param name="bUCase">大文字・小文字を判別する場合は、True（初期値：False）</param>
    ''' <returns>ファイル作成日時</returns>
    ''' <remarks></remarks>
    Public Function GetFIDateCre( _
        ByVal sFileString As String, _
        Optional ByVal bUCase As Boolean = False) As String

        Dim locFileSystem As New FileSystemObject
        ' The date is turned into text with the current culture's date format, so the string's
        ' layout depends on the machine's regional settings. Like the other GetFile-based readers,
        ' it throws for a missing file.
        GetFIDateCre = _
            locFileSystem.GetFile(sFileString).DateCreated

        If bUCase = True Then
            GetFIDateCre = UCase(GetFIDateCre)
        End If

        locFileSystem = Nothing
    End Function

    ''' <summary>
    ''' ファイルアクセス日時を取得
    ''' </summary>
    ''' <param name="sFileString">ファイルパス</param>
    ''' <param name="bUCase">大文字・小文字を判別する場合は、True（初期値：False）</param>
    ''' <returns>ファイルアクセス日時</returns>
    ''' <remarks></remarks>
    Public Function GetFIDateAcc( _
        ByVal sFileString As String, _
        Optional ByVal bUCase As Boolean = False) As String

        Dim locFileSystem As New FileSystemObject
        ' This uses the same date-to-text conversion as GetFIDateCre, so callers that parse the
        ' result should use the same culture.
        GetFIDateAcc = _
            locFileSystem.GetFile(sFileString).DateLastAccessed

        If bUCase = True Then
            GetFIDateAcc = UCase(GetFIDateAcc)
        End If

        locFileSystem = Nothing
    End Function

    ''' <summary>
    ''' ファイル更新日時を取得
    ''' </summary>
    ''' <param name="sFileString">ファイルパス</param>
    ''' <param name="bUCase">大文字・小文字を判別する場合は、True（初期値：False）</param>
    ''' <returns>ファイル更新日時</returns>
    ''' <remarks></remarks>
    Public Function GetFIDateUpd( _
        ByVal sFileString As String, _
        Optional ByVal bUCase As Boolean = False) As String

        Dim locFileSystem As New FileSystemObject
        ' This has the same conversion and missing-file behaviour as the other date readers.
        GetFIDateUpd = _
            locFileSystem.GetFile(sFileString).DateLastModified

        If bUCase = True Then
            GetFIDateUpd = UCase(GetFIDateUpd)
        End If

        locFileSystem = Nothing
    End Function

    ''' <summary>
    ''' ファイルサイズを取得
    ''' </summary>
    ''' <param name="sFileString">ファイルパス</param>
    ''' <param name="bUCase">大文字・小文字を判別する場合は、True（初期値：False）</param>
    ''' <returns>ファイルサイズ</returns>
    ''' <remarks></remarks>
    Public Function GetFISize( _
        ByVal sFileString As String, _
        Optional ByVal bUCase As Boolean = False) As String

        Dim locFileSystem As New FileSystemObject
        ' The byte count is joined to the literal unit, so a 1024-byte file gives "1024byte", or
        ' "1024BYTE" with the flag set. Callers needing a number must strip the suffix.
        GetFISize = _
            locFileSystem.GetFile(sFileString).Size & "byte"

        If bUCase = True Then
            GetFISize = UCase(GetFISize)
        End If

        locFileSystem = Nothing
    End Function

    ''' <summary>
    ''' ファイルタイプを取得
    ''' </summary>
    ''' <param name="sFileString">ファイルパス</param>
    ''' <param name="bUCase">大文字・小文字を判別する場合は、True（初期値：False）</param>
    ''' <returns>ファイルタイプ</returns>
    ''' <remarks></remarks>
    Public Function GetFIType( _
        ByVal sFileString As String, _
        Optional ByVal bUCase As Boolean = False) As String

        Dim locFileSystem As New FileSystemObject
        ' Type is the descriptive file-type name from the system's registered types, such as a
        ' text document label, not the extension.
        GetFIType = locFileSystem.GetFile(sFileString).Type

        If bUCase = True Then
            GetFIType = UCase(GetFIType)
        End If

        locFileSystem = Nothing
    End Function

#End Region

#Region "● ファイル操作系"

    ''' <summary>
    ''' ファイルコピー
    ''' </summary>
    ''' <param name="sFileString">ファイルパス</param>
    ''' <param name="sToFileString">コピー先のファイルパス</param>
    ''' <returns>True＝正常終了、False＝異常終了</returns>
    ''' <remarks></remarks>
    Public Function PrcFCCopy( _
        ByVal sFileString As String, _
        ByVal sToFileString As String) As Boolean

        ' False is set before the attempt, so any failure leaves False as the result.
        PrcFCCopy = False
        Try
            Dim locFileSystem As New FileSystemObject
            ' The second argument allows overwriting, so an existing file at the destination is
            ' replaced rather than causing a failure.
            locFileSystem.GetFile(sFileString) _
                .Copy(sToFileString, True)
            PrcFCCopy = True
        Catch ex As Exception
            ' Every exception, including a missing source or a locked target, is swallowed here.
            ' Callers see only False and get no reason.
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' ファイル削除
    ''' </summary>
    ''' <param name="sFileString">ファイルパス</param>
    ''' <returns>True＝正常終了、False＝異常終了</returns>
    ''' <remarks></remarks>
    Public Function PrcFCDelete( _
        ByVal sFileString As String) As Boolean

        PrcFCDelete = False
        Try
            Dim locFileSystem As New FileSystemObject
            ' Passing False means read-only files are not forced, so deleting a read-only file
            ' raises an error and the method returns False.
            locFileSystem.GetFile(sFileString).Delete(False)
            PrcFCDelete = True
        Catch ex As Exception
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' ファイル移動
    ''' </summary>
    ''' <param name="sFileString">ファイルパス</param>
    ''' <param name="sToFileString">移動先のファイルパス</param>
    ''' <returns>True＝正常終了、False＝異常終了</returns>
    ''' <remarks></remarks>
    Public Function PrcFCMove( _
        ByVal sFileString As String, _
        ByVal sToFileString As String) As Boolean

        PrcFCMove = False
        Try
            Dim locFileSystem As New FileSystemObject
            ' Move fails when a file already exists at the destination, unlike the overwriting
            ' copy above. That failure is caught and returned as False.
            locFileSystem.GetFile(sFileString).Move(sToFileString)
            PrcFCMove = True
        Catch ex As Exception
            ' As in the other file operations, the exception detail is discarded and only the
            ' Boolean reaches the caller.
            Exit Function
        End Try
    End Function

#End Region

End Class
