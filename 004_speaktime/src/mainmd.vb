Module mainmd

    Sub Main()

        Dim timeText As String
        ' Parts are not zero-padded and the hour counts to 12, so 21:05 becomes "9-5" PM.
        timeText = Format(TimeOfDay, "h-m")
        Console.WriteLine(timeText)
        SP.Speak("its now-" & timeText & If(TimeOfDay.Hour < 12, " AM", " PM"))
    End Sub

End Module
