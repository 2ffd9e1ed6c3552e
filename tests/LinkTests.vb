<Collection("Program")>
Public Class LinkTests

    <Fact>
    Public Sub EachLinkHandsItsOwnAddressToTheBrowser()
        Dim log = Path.GetTempFileName()
        ' These are set before StartProgram, so the program opens each address with the logging
        ' script.
        Environment.SetEnvironmentVariable("BROWSER", "sh " & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "browser.sh"))
        Environment.SetEnvironmentVariable("BROWSER_LOG", log)
        Dim form = StartProgram()
        Try
            For Each link In {"guanwangLinkLbl", "kefuLinkLbl"}
                ' Counting the lines before each click ties each new line to its own link. The
                ' browser runs in another process, so the test waits for the log to grow.
                Dim opened = File.ReadAllLines(log).Length
                Click(form, link)
                WaitUntil(Function() File.ReadAllLines(log).Length > opened, "The browser did not open")
            Next
            Assert.Equal({"http://tracker.example/?KuaiDi", "http://wpa.qq.com/msgrd?v=3&uin=10000&site=qq&menu=yes"}, File.ReadAllLines(log))
        Finally
            CloseProgram(form)
            File.Delete(log)
        End Try
    End Sub
End Class
