Module mainmd

    Sub Main()

        Dim str3 As String
        ' Parts are not zero-padded, so 9:05 becomes "9-5".
        str3 = TimeOfDay.Hour & "-" & TimeOfDay.Minute
        Console.WriteLine(str3)
        SP.Speak("its now-" & str3 & " AM")
    End Sub

End Module
