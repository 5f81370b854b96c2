' Each test starts a built program as the README does, under mono on the test command's display,
' types lines on its standard input in place of speech and reads what it prints and speaks.
Public Class ProgramTests
    Implements IDisposable
    Private ReadOnly started As New List(Of Process)

    Private Function Start(ByVal exe As String, Optional ByVal zone As String = Nothing) As Process
        Dim bin As New IO.DirectoryInfo(AppContext.BaseDirectory)
        Dim root As String = bin.Parent.Parent.Parent.Parent.FullName
        Dim part As String = IO.Directory.GetDirectories(root, "00?_" & exe).Single()
        Dim info As New ProcessStartInfo("mono", IO.Path.Combine(part, "src", "bin", bin.Parent.Name, "net48", exe & ".exe")) With {
            .RedirectStandardInput = True, .RedirectStandardOutput = True}
        If zone IsNot Nothing Then info.Environment("TZ") = zone
        started.Add(Process.Start(info))
        Return started.Last()
    End Function

    ' calc, login and chat run until stopped.
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each program In started
            If Not program.HasExited Then program.Kill()
        Next
    End Sub

    ' Lines typed stand for speech; the programs listen from when they activate their grammar on.
    Private Shared Sub Say(ByVal program As Process, ParamArray heard As String())
        For Each line In heard
            program.StandardInput.WriteLine(line)
        Next
        program.StandardInput.Flush()
    End Sub

    ' The next line printed; the time-out only fails a hung run.
    Private Shared Function NextLine(ByVal program As Process) As String
        Dim line As Task(Of String) = program.StandardOutput.ReadLineAsync()
        Assert.True(line.Wait(TimeSpan.FromSeconds(30)), "no line in 30 seconds")
        Return line.Result
    End Function

    ' Reads up to the line expected, which must come.
    Private Shared Sub ReadUntil(ByVal program As Process, ByVal expected As String)
        Dim line As String = NextLine(program)
        Do Until line = expected
            Assert.NotNull(line)
            line = NextLine(program)
        Loop
    End Sub

    ' Checks the lines printed next, one by one.
    Private Shared Sub Expect(ByVal program As Process, ParamArray lines As String())
        For Each line In lines
            Assert.Equal(line, NextLine(program))
        Next
    End Sub

    <Fact>
    Public Sub CalcSpeaksTheTotalAndAsksAgain()
        Dim calc = Start("calc")
        Assert.Equal("Please say the first number", NextLine(calc))
        Say(calc, "7", "divide", "2")
        ReadUntil(calc, "the total is - 3.5")
        Expect(calc, "Please say the first number")
    End Sub

    <Fact>
    Public Sub CalcPassesOverWordsAndZeroWhereANumberIsWanted()
        Dim calc = Start("calc")
        Assert.Equal("Please say the first number", NextLine(calc))
        Say(calc, "add", "0", "5", "9", "subtract", "0", "3")
        Expect(calc, "Please say the operation", "Please say the second number", "the total is - 2")
    End Sub

    <Fact>
    Public Sub CalcMultipliesThenStartsASecondCalculation()
        Dim calc = Start("calc")
        Assert.Equal("Please say the first number", NextLine(calc))
        Say(calc, "6", "multiple", "4", "10", "add", "5")
        ReadUntil(calc, "the total is - 24")
        Expect(calc, "Please say the first number", "Please say the operation", "Please say the second number", "the total is - 15")
    End Sub

    <Fact>
    Public Sub LoginWelcomesTheRightPassword()
        Dim login = Start("login")
        Say(login, "name")
        Expect(login, "please Say the password in the microphone", "Welcome to car reader", " you have chosed BMW 1999 Model thank you for register")
    End Sub

    <Fact>
    Public Sub LoginRejectsOtherGrammarWordsAndIgnoresTheRest()
        Dim login = Start("login")
        Say(login, "blue", "car", "name")
        Expect(login, "please Say the password in the microphone", "Welcome to car reader", "sorry you have said inviald passowrd",
               "Welcome to car reader", " you have chosed BMW 1999 Model thank you for register")
    End Sub

    <Fact>
    Public Sub ChatPrintsAndAnswersHello()
        Dim chat = Start("chat")
        Say(chat, "hello")
        Assert.Equal("hello", NextLine(chat))
        Expect(chat, "hello, How Are You?")
    End Sub

    <Fact>
    Public Sub ChatGivesItsOtherReplies()
        Dim chat = Start("chat")
        Say(chat, "im fine", "how are you?", "thank you", "do you like milk?", "yes", "no")
        Expect(chat, "im fine", "thats good", "how are you?", "im fine", "thank you", "welcome",
               "do you like milk?", "yes ,do you?", "yes", "cool", "no", "maybe")
    End Sub

    ' Run in a zone where it is 3 in the morning and in one where it is 3 in the afternoon.
    <Fact>
    Public Sub SpeaktimeSaysTheTimeOnTheTwelveHourClock()
        For Each heardHour In {3, 15}
            Dim offset As Integer = (heardHour - Date.UtcNow.Hour + 33) Mod 24 - 9
            Dim before As Date = Date.UtcNow.AddHours(offset)
            Dim speaktime = Start("speaktime", "Etc/GMT" & If(offset > 0, "-", "+") & Math.Abs(offset))
            Dim time As String = NextLine(speaktime)
            Dim spoken As String = NextLine(speaktime)
            speaktime.WaitForExit()
            Assert.Contains(time, {before.ToString("h-m"), Date.UtcNow.AddHours(offset).ToString("h-m")})
            Assert.Equal("its now-" & time & If(heardHour < 12, " AM", " PM"), spoken)
        Next
    End Sub
End Class
