''' <summary>
''' Tests Module1.Main end to end by running it in a scratch current folder with redirected console
''' input and output. Each test uses Run to build the folders and source files, feeds menu answers
''' as lines, and then checks the printed text and which files ended up where.
''' </summary>
Public Class Module1Tests

    Const Windows As String = "C:\Windows\System32"
    Const WinNT As String = "C:\WinNT\System32"

    ' Runs Main in a fresh current folder holding the given folders and files; returns its output.
    Private Shared Function Run(input As String, folders As String(), ParamArray files As String()) As String
        ' Each run gets its own temp folder, so relative names and Directory.GetFiles(".") only
        ' see this run's files.
        Directory.SetCurrentDirectory(Directory.CreateTempSubdirectory().FullName)
        For Each d In folders
            Directory.CreateDirectory(d)
        Next
        For Each f In files
            ' The content marks each file as the new source, for example vb6fr.dll holds "new
            ' vb6fr.dll".
            File.WriteAllText(f, "new " & f)
        Next
        Dim output As New StringWriter()
        Console.SetIn(New StringReader(input))
        Console.SetOut(output)
        Module1.Main()
        Return output.ToString()
    End Function

    <Fact>
    Public Sub NoSystemFolderPrintsSupportMessageAndCopiesNothing()
        Dim output = Run("1" & vbLf, {}, "msvbvm60.dll")
        Assert.Contains("Please call Technical Support", output)
        Assert.DoesNotContain("Choice", output)
        ' Only the source file remains here.
        Assert.Single(Directory.GetFiles("."))
    End Sub

    <Fact>
    Public Sub MenuRepeatsUntilExactChoice()
        ' " 1", "7" and the empty line are each rejected; only the final "1" is accepted.
        Dim output = Run(" 1" & vbLf & "7" & vbLf & vbLf & "1" & vbLf, {Windows}, "msvbvm60.dll")
        ' Four prompts split the output into five pieces, so minus one gives 4.
        Assert.Equal(4, output.Split("Choice: ").Length - 1)
        Assert.Equal("new msvbvm60.dll", File.ReadAllText(Windows & "\msvbvm60.dll"))
    End Sub

    <Theory>
    <InlineData("1", "msvbvm60.dll")>
    <InlineData("2", "vb6de.dll")>
    <InlineData("3", "vb6fr.dll")>
    <InlineData("4", "vb6es.dll")>
    <InlineData("5", "vb6jp.dll")>
    <InlineData("6", "vb6it.dll")>
    Public Sub ChoiceCopiesItsFileOverOldCopy(choice As String, file As String)
        Dim target = Windows & "\" & file
        ' The target is passed as a file too, so an old copy exists first, holding "new " plus its
        ' full path.
        Run(choice & vbLf, {Windows}, file, target)
        Assert.Equal("new " & file, IO.File.ReadAllText(target))
    End Sub

    <Fact>
    Public Sub MissingFilePrintsMessageInsteadOfCrashing()
        Dim output = Run("2" & vbLf, {Windows})
        Assert.Contains("vb6de.dll could not be copied to " & Windows, output)
        Assert.Empty(Directory.GetFiles("."))
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub WindowsFolderWinsOverWinNT(withWindows As Boolean)
        Run("3" & vbLf, If(withWindows, {Windows, WinNT}, {WinNT}), "vb6fr.dll")
        ' With both folders present the file goes only to the Windows one; with WinNT alone it
        ' goes there.
        Assert.Equal(withWindows, File.Exists(Windows & "\vb6fr.dll"))
        Assert.Equal(Not withWindows, File.Exists(WinNT & "\vb6fr.dll"))
    End Sub

End Class
