''' <summary>
''' Tests the FileMerger command line by writing known input files into a fresh temporary folder,
''' running Main with chosen arguments, and checking the captured console text and the output file.
''' The constructor's inputs fix every expected result. Run must be used for each call so that
''' Main's printed messages can be asserted on.
''' </summary>
Public Class FileMergerTests

    Private ReadOnly Folder As String = Directory.CreateTempSubdirectory().FullName
    Private ReadOnly FromFile As String = Path.Combine(Folder, "from.txt")
    Private ReadOnly IntoFile As String = Path.Combine(Folder, "into.txt")
    Private ReadOnly NewFile As String = Path.Combine(Folder, "new.txt")

    Public Sub New()
        ' With from.txt holding a, b and into.txt holding 1, 2, 3, each expected output below can
        ' be traced by hand.
        File.WriteAllLines(FromFile, {"a", "b"})
        File.WriteAllLines(IntoFile, {"1", "2", "3"})
    End Sub

    Private Function Run(ParamArray Args As String()) As String
        Dim Output As New StringWriter()
        ' Console output now goes to Output, so Run returns only what Main printed.
        Console.SetOut(Output)
        FileMerger.Main(Args)
        Return Output.ToString()
    End Function

    <Fact>
    Public Sub InsertsAfterTheLine()
        Assert.Contains("Files Merged.", Run(FromFile, IntoFile, "2", NewFile))
        ' A line number of 2 keeps "2" and places a, b after it, before "3".
        Assert.Equal({"1", "2", "a", "b", "3"}, File.ReadAllLines(NewFile))
    End Sub

    <Fact>
    Public Sub ReplacesTheLineOfANegativeNumber()
        Assert.Contains("Files Merged.", Run(FromFile, IntoFile, "-2", NewFile))
        ' A line number of -2 drops "2" and puts a, b in its place.
        Assert.Equal({"1", "a", "b", "3"}, File.ReadAllLines(NewFile))
    End Sub

    <Fact>
    Public Sub PrintsUsageForTooFewArguments()
        Assert.Equal("FileMerger.exe FromFilePath IntoFilePath LineNumber NewFilePath" & Environment.NewLine, Run(FromFile, IntoFile, "2"))
        ' Printing the usage line leaves no output file behind.
        Assert.False(File.Exists(NewFile))
    End Sub

    <Fact>
    Public Sub PrintsTheErrorOfANonNumericLineNumber()
        Assert.Contains("InvalidCastException", Run(FromFile, IntoFile, "two", NewFile))
        Assert.False(File.Exists(NewFile))
    End Sub

End Class
