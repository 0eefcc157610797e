' Each test starts the built csvmove.exe under Mono in a fresh folder, as a user would.
Public Class CsvMoveTests
    ''' <summary>
    ''' Each instance gets its own temporary folder; xUnit creates one instance per test.
    ''' </summary>
    Private ReadOnly folder As String = Directory.CreateTempSubdirectory().FullName

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(folder, "source"))
        Directory.CreateDirectory(Path.Combine(folder, "destination"))
    End Sub

    Private Sub Run(Optional ByVal fileCount As String = Nothing)
        If fileCount IsNot Nothing Then
            ' These relative paths resolve against the working directory set below.
            File.WriteAllText(Path.Combine(folder, "GetPath.xml"), "<Path><SourcePath>source/</SourcePath><DestnPath>destination/</DestnPath><FileCount>" & fileCount & "</FileCount></Path>")
        End If
        Dim program = Path.Combine(AppContext.BaseDirectory, "../../../../src/bin/Debug/net48/csvmove.exe")
        ' Waiting for exit lets the assertions see every file csvmove wrote.
        Process.Start(New ProcessStartInfo("mono", program) With {.WorkingDirectory = folder}).WaitForExit()
    End Sub

    Private Function Files(ByVal name As String) As String()
        Return Directory.GetFiles(Path.Combine(folder, name))
    End Function

    <Fact>
    Public Sub AppendsEachErrorToTheLog()
        ' With no fileCount, no GetPath.xml exists, so csvmove must log an Xml Integration error.
        Run()
        Dim first = File.ReadAllText(Path.Combine(folder, "ErrorLog.txt"))
        Assert.Contains("Date: ", first)
        Assert.Contains("Error Source: Xml Integration", first)
        Run("many")
        Dim both = File.ReadAllText(Path.Combine(folder, "ErrorLog.txt"))
        ' The first entry must survive intact, showing that the second run appended to the log
        ' rather than rewrote it.
        Assert.StartsWith(first, both)
        Assert.Contains("Error Source: Xml Integration", both.Substring(first.Length))
    End Sub

    <Fact>
    Public Sub MovesAtMostFileCountFilesToAnEmptyDestination()
        For Each name In {"a.csv", "b.csv", "c.csv"}
            File.WriteAllText(Path.Combine(folder, "source", name), "")
        Next
        Run("2")
        Assert.Equal(2, Files("destination").Length)
        Assert.Single(Files("source"))
        ' The successful run writes no log.
        Assert.False(File.Exists(Path.Combine(folder, "ErrorLog.txt")))
        ' Without the destination folder the next move fails, so the last source file stays and
        ' the failure is logged.
        Directory.Delete(Path.Combine(folder, "destination"), True)
        Run("2")
        Assert.Single(Files("source"))
        Assert.Contains("Could not move", File.ReadAllText(Path.Combine(folder, "ErrorLog.txt")))
    End Sub

    <Fact>
    Public Sub MovesNothingWhenTheDestinationHoldsAFile()
        File.WriteAllText(Path.Combine(folder, "source", "a.csv"), "")
        File.WriteAllText(Path.Combine(folder, "destination", "b.csv"), "")
        ' Though fileCount allows two moves, the file already in the destination means none
        ' happen.
        Run("2")
        Assert.Single(Files("source"))
        Assert.Single(Files("destination"))
    End Sub
End Class
