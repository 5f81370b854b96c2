Module mainmd

    Sub Main()

        Dim timeText As String
        Dim now As Date = TimeOfDay
        ' Parts are not zero-padded and the hour counts to 12, so 21:05 becomes "9-5" PM.
        timeText = Format(now, "h-m")
        Console.WriteLine(timeText)
        SP.Speak("its now-" & timeText & If(now.Hour < 12, " AM", " PM"))
    End Sub

End Module
