' Builds the grammar, activates recognition and prompts, then pumps messages forever so that
' Recognition events reach Reco_Event.
Imports System.Windows.Forms

Module mainmdle
    Sub Main()
        SPRec_cr()
        Dim ii As Integer = 0
        ' Adds 0 through 1000 inclusive.
        Do Until ii > 1000
            addwrd(ii.ToString)
            ii = ii + 1
        Loop

        'build command and control database
        addwrd("add")
        addwrd("subtract")
        addwrd("multiple")
        addwrd("divide")
        SPRec_BG()


        SP.Speak("Please say the first number")
        Do
            Application.DoEvents()
        Loop

    End Sub
End Module
