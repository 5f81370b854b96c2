Module mainmd

    Sub Main()

        Dim str3 As String
        ' Parts are not zero-padded and the hour counts to 12, so 21:05 becomes "9-5" PM.
        str3 = Format(TimeOfDay, "h-m")
        Console.WriteLine(str3)
        SP.Speak("its now-" & str3 & If(TimeOfDay.Hour < 12, " AM", " PM"))
    End Sub

End Module
