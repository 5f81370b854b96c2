' Loads a four-word spoken-password grammar, activates it, then loops forever calling DoEvents
' while recognition runs.
Imports System.Windows.Forms

Module mainmdle
    Sub Main()
        SPRec_cr()
        addwrd("car")
        addwrd("red")
        addwrd("that")
        addwrd("name")
        Console.WriteLine("please Say the password in the microphone")

        SPRec_BG()
       While (True)
            Application.DoEvents()
       End While
    End Sub

End Module
