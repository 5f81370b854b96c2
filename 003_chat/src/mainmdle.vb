' Registers fixed chat phrases as recognizable words, activates them, then pumps window messages
' forever so recognition events keep arriving.
Imports System.Windows.Forms
Module mainmdle

    Sub Main()

        ' Must run first, because addwrd adds words to the rule this creates.
        Spmdle.SPRec_cr()

        Spmdle.addwrd("hey")
        Spmdle.addwrd("hello")
        Spmdle.addwrd("hi")
        Spmdle.addwrd("hey")

        Spmdle.addwrd("im fine")
        Spmdle.addwrd("how are you?")
        Spmdle.addwrd("thank you")

        Spmdle.addwrd("do you like milk?")
        Spmdle.addwrd("yes")
        Spmdle.addwrd("no")

        ' Commits the added words before activating, so it must follow every addwrd call.
        Spmdle.SPRec_BG()

        Do
            Application.DoEvents()
        Loop

    End Sub

End Module
