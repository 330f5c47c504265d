Imports System.IO
Imports Xunit

''' <summary>
''' ファイルインタフェース欄のテスト
''' </summary>
''' <remarks>Each test works on files in a temporary folder of its own.</remarks>
Public Class clsCmnFileTest
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test gets its own object and a freshly
    ''' created temporary folder from this initializer.
    ''' </summary>
    Private ReadOnly f As New clsCmnFile.clsCmnFile
    Private ReadOnly sFolder As String = Directory.CreateTempSubdirectory().FullName

    ''' <summary>
    ''' xUnit calls Dispose after each test, and the recursive delete removes the folder along with
    ''' every file the test wrote into it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(sFolder, True)
    End Sub

    ' Writes a file in the temporary folder and returns its path.
    Private Function MakeFile(ByVal sName As String, ByVal sText As String) As String
        ' WriteAllText replaces any file that already has the same name, so calling MakeFile twice
        ' with one name leaves only the second text.
        Dim sPath As String = Path.Combine(sFolder, sName)
        File.WriteAllText(sPath, sText)
        Return sPath
    End Function

#Region "● パス関連"

    <Fact>
    Public Sub CnvFN_GivesPathParts()
        ' The name is the part after the last "\", so "C:\data\report.csv" gives "report.csv", and
        ' passing True as the second argument upper-cases the result.
        Assert.Equal("report.csv", f.CnvFNFileName("C:\data\report.csv"))
        Assert.Equal("REPORT.CSV", f.CnvFNFileName("C:\data\report.csv", True))
        Assert.Equal("report", f.CnvFNBaseName("C:\data\report.csv"))
        Assert.Equal("csv", f.CnvFNExtensionName("C:\data\report.csv"))
        Assert.Equal("C:\data", f.CnvFNFolderName("C:\data\report.csv"))
        Assert.Equal("C:", f.CnvFNDriveName("C:\data\report.csv"))
        ' "/" also counts as a separator, so "/tmp/x.txt" splits into the folder "/tmp" and the
        ' name "x.txt".
        Assert.Equal("/tmp", f.CnvFNFolderName("/tmp/x.txt"))
        Assert.Equal("x.txt", f.CnvFNFileName("/tmp/x.txt"))
    End Sub

    <Fact>
    Public Sub CnvFN_NoExtensionBareNameUncAndRelative()
        ' With no dot the extension is empty, and with no separator the folder is empty. For a UNC
        ' path the drive runs to the separator after the share name, so "\\server\share\x.txt"
        ' gives "\\server\share". A "/tmp" path has no drive.
        Assert.Equal("README", f.CnvFNFileName("C:\data\README"))
        Assert.Equal("", f.CnvFNExtensionName("C:\data\README"))
        Assert.Equal("", f.CnvFNFolderName("report.csv"))
        Assert.Equal("\\server\share", f.CnvFNDriveName("\\server\share\x.txt"))
        Assert.Equal("", f.CnvFNDriveName("report.csv"))
        Assert.Equal("", f.CnvFNDriveName("/tmp/x.txt"))
    End Sub

    <Fact>
    Public Sub CnvFNFullPathName_JoinsCurrentDirectoryAtCallTime()
        ' The current directory belongs to the whole process, so Finally puts it back even when
        ' the assertion fails.
        Dim sCurrent As String = Directory.GetCurrentDirectory()
        Try
            Directory.SetCurrentDirectory(sFolder)
            ' The expected path is built from the current directory as reported after the change,
            ' so it matches however the system spells that folder.
            Assert.Equal(Path.Combine(Directory.GetCurrentDirectory(), "a.txt"), f.CnvFNFullPathName("a.txt"))
        Finally
            Directory.SetCurrentDirectory(sCurrent)
        End Try
    End Sub

    <Fact>
    Public Sub ChkFN_TellsFileFromFolderAndMissing()
        Dim sFile As String = MakeFile("a.txt", "hello")
        ' The missing path is never created, so neither check may report it as a file or as a
        ' folder.
        Dim sMissing As String = Path.Combine(sFolder, "missing.txt")
        Assert.True(f.ChkFNFile(sFile))
        Assert.False(f.ChkFNFile(sFolder))
        Assert.False(f.ChkFNFile(sMissing))
        Assert.True(f.ChkFNFolder(sFolder))
        Assert.False(f.ChkFNFolder(sFile))
        Assert.False(f.ChkFNFolder(sMissing))
    End Sub

#End Region

#Region "● ファイル属性系"

    <Fact>
    Public Sub GetFI_GivesFileInformation()
        Dim sFile As String = MakeFile("a.txt", "hello")
        ' Fixed dates are set on the file so the expected strings do not depend on when the test
        ' runs; they are compared in the same CStr form the methods return.
        Dim dUpd As New Date(2020, 1, 2, 3, 4, 5)
        Dim dAcc As New Date(2021, 6, 7, 8, 9, 10)
        File.SetLastWriteTime(sFile, dUpd)
        File.SetLastAccessTime(sFile, dAcc)

        ' Bit value 1 is FileAttributes.ReadOnly, and a newly written file does not have it set.
        Assert.Equal(0, CInt(f.GetFIAttrib(sFile)) And 1)
        Assert.Equal(CStr(File.GetCreationTime(sFile)), f.GetFIDateCre(sFile))
        Assert.Equal(CStr(dAcc), f.GetFIDateAcc(sFile))
        Assert.Equal(CStr(dUpd), f.GetFIDateUpd(sFile))
        ' Reading the version reads the file, so it comes after the access date.
        Assert.Equal("", f.GetFIVersion(sFile))
        ' "hello" is five bytes long, so the size reads "5byte", and True upper-cases the whole
        ' string.
        Assert.Equal("5byte", f.GetFISize(sFile))
        Assert.Equal("5BYTE", f.GetFISize(sFile, True))
        Assert.Equal("TXT File", f.GetFIType(sFile))
        Assert.Equal("TXT FILE", f.GetFIType(sFile, True))

        ' The test expects the library's own assembly file to report its assembly version as the
        ' file version.
        Dim oAssembly As Reflection.Assembly = GetType(clsCmnFile.clsCmnFile).Assembly
        Assert.Equal(oAssembly.GetName().Version.ToString(), f.GetFIVersion(oAssembly.Location))
    End Sub

    <Fact>
    Public Sub GetFI_ReadOnlyFlagNoExtensionAndMissingFile()
        Dim sFile As String = MakeFile("README", "hello")
        ' SetAttributes replaces every attribute with ReadOnly alone, so bit 1 is now set.
        ' "README" has no dot, so its type is plain "File".
        File.SetAttributes(sFile, FileAttributes.ReadOnly)
        Assert.Equal(1, CInt(f.GetFIAttrib(sFile)) And 1)
        Assert.Equal("File", f.GetFIType(sFile))

        Dim sMissing As String = Path.Combine(sFolder, "missing.txt")
        ' Each file-information call on a missing path is expected to throw rather than return an
        ' empty value.
        Assert.ThrowsAny(Of Exception)(Function() f.GetFIAttrib(sMissing))
        Assert.ThrowsAny(Of Exception)(Function() f.GetFIDateUpd(sMissing))
        Assert.ThrowsAny(Of Exception)(Function() f.GetFISize(sMissing))
        Assert.ThrowsAny(Of Exception)(Function() f.GetFIType(sMissing))
    End Sub

#End Region

#Region "● ファイル操作系"

    <Fact>
    Public Sub PrcFCCopy_CopiesTheBytes()
        Dim sFile As String = MakeFile("a.txt", "hello")
        Dim sTo As String = Path.Combine(sFolder, "b.txt")
        Assert.True(f.PrcFCCopy(sFile, sTo))
        Assert.Equal("hello", File.ReadAllText(sTo))
    End Sub

    <Fact>
    Public Sub PrcFCDelete_RemovesTheFile()
        Dim sFile As String = MakeFile("a.txt", "hello")
        Assert.True(f.PrcFCDelete(sFile))
        Assert.False(File.Exists(sFile))
    End Sub

    <Fact>
    Public Sub PrcFCMove_MovesTheFile()
        Dim sFile As String = MakeFile("a.txt", "hello")
        Dim sTo As String = Path.Combine(sFolder, "b.txt")
        Assert.True(f.PrcFCMove(sFile, sTo))
        Assert.False(File.Exists(sFile))
        Assert.Equal("hello", File.ReadAllText(sTo))
    End Sub

    <Fact>
    Public Sub PrcFC_ExistingDestinationReadOnlyAndMissingSource()
        Dim sFile As String = MakeFile("a.txt", "hello")
        Dim sOld As String = MakeFile("old.txt", "old")
        Dim sMissing As String = Path.Combine(sFolder, "missing.txt")

        ' Copy replaces an existing destination; Move leaves both files as they were.
        Assert.False(f.PrcFCMove(sFile, sOld))
        ' Both contents are checked, so a failed move that still changed either file would be
        ' caught.
        Assert.Equal("hello", File.ReadAllText(sFile))
        Assert.Equal("old", File.ReadAllText(sOld))
        Assert.True(f.PrcFCCopy(sFile, sOld))
        Assert.Equal("hello", File.ReadAllText(sOld))

        ' With the read-only flag set, the test expects PrcFCDelete to return False and the file
        ' to remain.
        File.SetAttributes(sFile, FileAttributes.ReadOnly)
        Assert.False(f.PrcFCDelete(sFile))
        Assert.True(File.Exists(sFile))

        ' With a missing source, all three operations return False instead of throwing, and none
        ' of them creates c.txt.
        Assert.False(f.PrcFCCopy(sMissing, Path.Combine(sFolder, "c.txt")))
        Assert.False(f.PrcFCMove(sMissing, Path.Combine(sFolder, "c.txt")))
        Assert.False(f.PrcFCDelete(sMissing))
        Assert.False(File.Exists(Path.Combine(sFolder, "c.txt")))
    End Sub

#End Region

End Class
