' Stand-in for the Microsoft Scripting Runtime's File object, as FileSystemObject.GetFile
' returns it. Only the members that clsCmnFile calls, done with System.IO.

''' <summary>
''' ファイル
''' </summary>
''' <remarks></remarks>
Public Class File

    Private ReadOnly sPath As String

    Friend Sub New(ByVal sFilePath As String)
        sPath = sFilePath
    End Sub

    ''' <summary>
    ''' ファイル属性
    ''' </summary>
    Public ReadOnly Property Attributes() As IO.FileAttributes
        Get
            Return IO.File.GetAttributes(sPath)
        End Get
    End Property

    ''' <summary>
    ''' 作成日時
    ''' </summary>
    Public ReadOnly Property DateCreated() As Date
        Get
            Return IO.File.GetCreationTime(sPath)
        End Get
    End Property

    ''' <summary>
    ''' アクセス日時
    ''' </summary>
    Public ReadOnly Property DateLastAccessed() As Date
        Get
            Return IO.File.GetLastAccessTime(sPath)
        End Get
    End Property

    ''' <summary>
    ''' 更新日時
    ''' </summary>
    Public ReadOnly Property DateLastModified() As Date
        Get
            Return IO.File.GetLastWriteTime(sPath)
        End Get
    End Property

    ''' <summary>
    ''' サイズ（バイト）
    ''' </summary>
    Public ReadOnly Property Size() As Long
        Get
            Return New IO.FileInfo(sPath).Length
        End Get
    End Property

    ''' <summary>
    ''' ファイルタイプ
    ''' </summary>
    ''' <remarks>
    ''' This machine has no registry of file types, so the type is the extension in upper case
    ''' and " File", or "File" where there is none.
    ''' </remarks>
    Public ReadOnly Property Type() As String
        Get
            Dim sExtension As String = New FileSystemObject().GetExtensionName(sPath)
            Return If(sExtension = "", "File", UCase(sExtension) & " File")
        End Get
    End Property

    ''' <summary>
    ''' ファイルコピー
    ''' </summary>
    ''' <param name="sDestination">コピー先のファイルパス</param>
    ''' <param name="bOverWrite">True＝既存のファイルを上書きする、False＝既存の場合はエラー</param>
    ''' <remarks></remarks>
    Public Sub Copy(ByVal sDestination As String, ByVal bOverWrite As Boolean)
        IO.File.Copy(sPath, sDestination, bOverWrite)
    End Sub

    ''' <summary>
    ''' ファイル削除
    ''' </summary>
    ''' <param name="bForce">True＝読み取り専用でも削除する、False＝読み取り専用の場合はエラー</param>
    ''' <remarks></remarks>
    Public Sub Delete(ByVal bForce As Boolean)
        ' The flag is checked here, since on this machine root may remove a read-only file.
        If Not bForce AndAlso (Attributes And IO.FileAttributes.ReadOnly) <> 0 Then
            Throw New UnauthorizedAccessException("File is read-only: " & sPath)
        End If
        IO.File.Delete(sPath)
    End Sub

    ''' <summary>
    ''' ファイル移動
    ''' </summary>
    ''' <param name="sDestination">移動先のファイルパス（既存の場合はエラー）</param>
    ''' <remarks></remarks>
    Public Sub Move(ByVal sDestination As String)
        IO.File.Move(sPath, sDestination)
    End Sub

End Class
