''' <summary>
''' Checks the error handler through the log it writes under Logfiles. One appendError call must put
''' today's long date, the exception's message, an "Extra info: " label and the extra text into
''' error_log.txt. Once that file is padded past 10 KB, the next call must move it into errorlogs
''' under a dated name and start a fresh log that holds only the new entry.
''' </summary>
Public Class ErrorLogTests
    <Fact>
    Public Sub AnErrorIsWrittenWithItsDateAndALogPast10KbIsMovedAside()
        Dim logs As String = Path.Combine(Here, "Logfiles")
        Dim log As String = Path.Combine(logs, "error_log.txt")
        Dim handler As errorHandler = errorHandler.GetSingleton()
        ' Removes any logs that earlier runs moved aside, so the single file found in errorlogs
        ' below must be the one this test caused.
        If Directory.Exists(Path.Combine(logs, "errorlogs")) Then Directory.Delete(Path.Combine(logs, "errorlogs"), True)

        handler.appendError(New InvalidOperationException("first " & Run), "more about it")
        Dim text As String = File.ReadAllText(log)
        Assert.Contains(Now.ToLongDateString() & " ", text)
        Assert.Contains("first " & Run, text)
        Assert.Contains("Extra info: ", text)
        Assert.Contains("more about it", text)

        ' 10241 bytes on their own are past 10 KB (10240 bytes), whatever the log already held, so
        ' the next append must move the log aside.
        File.AppendAllText(log, New String("x"c, 10241))
        handler.appendError(Nothing, "second " & Run)
        Dim moved As String = Assert.Single(Directory.GetFiles(Path.Combine(logs, "errorlogs")))
        Assert.Equal("errorlog_" & Now.Date.ToLongDateString() & ".txt", Path.GetFileName(moved))
        Assert.Contains("first " & Run, File.ReadAllText(moved))
        Assert.DoesNotContain("first " & Run, File.ReadAllText(log))
        Assert.Contains("second " & Run, File.ReadAllText(log))
    End Sub
End Class
