''' <summary>
''' Wraps shared SAPI recognition: SPRec_cr creates the context, grammar and one dynamic top-level
''' rule, addwrd adds words to that rule, and SPRec_BG commits and activates it. Each recognized
''' phrase reaches Reco_Event, which prints a welcome only when the text equals "name".
''' </summary>
Public Module Spmdle
    Public WithEvents objrec As SpeechLib.SpSharedRecoContext
    Public grammer As SpeechLib.ISpeechRecoGrammar
    Private rule As SpeechLib.ISpeechGrammarRule
    Public SP As New SpeechLib.SpVoice
    Dim propvalue = ""
    Sub SPRec_cr()
        objrec = New SpeechLib.SpSharedRecoContext
        grammer = objrec.CreateGrammar(0)
        rule = grammer.Rules.Add("MenuCommand", SpeechLib.SpeechRuleAttributes.SRATopLevel Or SpeechLib.SpeechRuleAttributes.SRADynamic, 0)
    End Sub
    Sub addwrd(ByVal wrd As String)
        ' Each word is a separate transition from the initial state straight to the end state
        ' (Nothing), so the rule matches exactly one added word.
        rule.InitialState.AddWordTransition(Nothing, wrd, " ", SpeechLib.SpeechGrammarWordType.SGLexical, wrd, 0, propvalue, 1.0F)
    End Sub
    Sub SPRec_BG()
        grammer.Rules.Commit()
        grammer.CmdSetRuleState("MenuCommand", SpeechLib.SpeechRuleState.SGDSActive)
    End Sub
    Sub SpRec_st()
        grammer.CmdSetRuleState("MenuCommand", SpeechLib.SpeechRuleState.SGDSInactive)
    End Sub
    Sub Dic()
        ' Reassigns grammer, so later SPRec_BG or SpRec_st calls target this dictation grammar
        ' instead of the MenuCommand grammar.
        grammer = objrec.CreateGrammar(1)
        grammer.DictationLoad()
        grammer.DictationSetState(SpeechLib.SpeechRuleState.SGDSActive)
    End Sub
    Sub stopdic()
        grammer.DictationSetState(SpeechLib.SpeechRuleState.SGDSInactive)
    End Sub
    Public Sub Reco_Event(ByVal streamnmber As Integer, ByVal streamposition As Object, ByVal Recognitiontype As SpeechLib.SpeechRecognitionType, ByVal Result As SpeechLib.ISpeechRecoResult) Handles objrec.Recognition
        Dim strSaidText As String
        strSaidText = Result.PhraseInfo.GetText
        If strSaidText = "name" Then
            Console.WriteLine("Welcome to car reader" & vbLf & " you have chosed BMW 1999 Model thank you for register")
        End If
        ' Any other recognized word, such as "car", gets the rejection message.
        If strSaidText <> "name" Then
            Console.WriteLine("Welcome to car reader" & vbLf & "sorry you have said inviald passowrd")
       
        End If
    End Sub

End Module
