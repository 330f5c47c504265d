''' <summary>
''' ファイルインタフェース欄の使用例
''' </summary>
''' <remarks>dotnet run --project example -- &lt;file&gt; [&lt;copy-to&gt;]</remarks>
Module Program

    ''' <summary>
    ''' Main reads the path to inspect from args(0) and an optional copy destination from args(1),
    ''' printing each result as it goes.
    ''' </summary>
    Sub Main(ByVal args() As String)
        If args.Length = 0 Then
            Console.WriteLine("usage: dotnet run --project example -- <file> [<copy-to>]")
            Return
        End If

        ' The path-part conversions and the two existence checks below only look at the path, so
        ' they print even when nothing exists there.
        Dim f As New clsCmnFile.clsCmnFile
        Dim sFile As String = args(0)
        Console.WriteLine("File name:   " & f.CnvFNFileName(sFile))
        Console.WriteLine("Base name:   " & f.CnvFNBaseName(sFile))
        Console.WriteLine("Extension:   " & f.CnvFNExtensionName(sFile))
        Console.WriteLine("Folder:      " & f.CnvFNFolderName(sFile))
        Console.WriteLine("Full path:   " & f.CnvFNFullPathName(sFile))
        Console.WriteLine("Drive:       " & f.CnvFNDriveName(sFile))
        ' The result is kept because it is printed and also decides whether the file-information
        ' calls below may run.
        Dim bFile As Boolean = f.ChkFNFile(sFile)
        Console.WriteLine("Is file:     " & bFile)
        Console.WriteLine("Is folder:   " & f.ChkFNFolder(sFile))

        ' GetFI* raise an error for a missing file, so ChkFNFile is asked first.
        If Not bFile Then
            Console.WriteLine("The file does not exist: " & sFile)
            Return
        End If

        Console.WriteLine("Version:     " & f.GetFIVersion(sFile))
        Console.WriteLine("Attributes:  " & f.GetFIAttrib(sFile))
        Console.WriteLine("Created:     " & f.GetFIDateCre(sFile))
        Console.WriteLine("Accessed:    " & f.GetFIDateAcc(sFile))
        Console.WriteLine("Modified:    " & f.GetFIDateUpd(sFile))
        Console.WriteLine("Size:        " & f.GetFISize(sFile))
        Console.WriteLine("Type:        " & f.GetFIType(sFile))

        ' The copy runs only when a second argument is given, and what is printed is PrcFCCopy's
        ' Boolean result rather than an exception.
        If args.Length > 1 Then
            Console.WriteLine("Copied:      " & f.PrcFCCopy(sFile, args(1)))
        End If
    End Sub

End Module
