Imports SpeechLib

Public Module Spmdle

    Public WithEvents objrec As SpSharedRecoContext
    Public grammer As ISpeechRecoGrammar
    Dim rule As ISpeechGrammarRule
    Public SP As New SpVoiceClass
    Dim propvalue As Object = ""
    'ispeechrecogrammar
    'Create shared recog context from volume frm speechlib
    'have to set it to grammar of enginni
    Public Sub SPRec_cr()
        ' Shared context uses the system-wide recogniser.
        objrec = New SpSharedRecoContextClass

        'defaut commandinput
        grammer = objrec.CreateGrammar
        'create top-level rule
        'adding words
        rule = grammer.Rules.Add("MenuCommand", SpeechRuleAttributes.SRATopLevel Or SpeechRuleAttributes.SRADynamic, 0)

    End Sub
    'we need rule state ,sprecstate so we have rule.initial and the grammer that have cmd for cord rule
    Public Sub addwrd(ByVal wrd As String)
        ' Nothing as target ends the phrase after this word, so each call adds one alternative
        ' phrase.
        rule.InitialState.AddWordTransition(Nothing, wrd, " ", SpeechGrammarWordType.SGLexical, wrd, 0, propvalue, 1.0F)

    End Sub


    Public Sub SPRec_BG()
        ' Words added to the dynamic rule take effect only after this commit.
        grammer.Rules.Commit()
        grammer.CmdSetRuleState("MenuCommand", SpeechRuleState.SGDSActive)

    End Sub
    Public Sub SpRec_st()

        grammer.CmdSetRuleState("MenuCommand", SpeechRuleState.SGDSInactive)

    End Sub
    'dictcommand input
    Public Sub Dic()
        'switch rule to grammer dictat

        grammer = objrec.CreateGrammar(1)

        'load grammer with dictionry
        grammer.DictationLoad("", SpeechLoadOption.SLOStatic)
        'enable system mic
        grammer.DictationSetState(SpeechRuleState.SGDSActive)
    End Sub

    ''' <summary>
    ''' Call only after Dic; Dic replaces grammer, so SPRec_BG and SpRec_st no longer reach
    ''' MenuCommand.
    ''' </summary>
    Public Sub stopdic()

        grammer.DictationSetState(SpeechRuleState.SGDSInactive)

    End Sub
    'sprecevent
    Public Sub Reco_Event(ByVal streamnmber As Integer, ByVal streamposition As Object, _
     ByVal Recognitiontype As SpeechRecognitionType, ByVal Result As ISpeechRecoResult) Handles _
      objrec.Recognition

        ' Comparisons below are exact and case-sensitive.
        Dim FoundResult As String = Result.PhraseInfo.GetText
        Console.WriteLine(FoundResult)


        If (FoundResult = "hey") Or (FoundResult = "hello") Or (FoundResult = "hi") Then
            ' Async returns at once; the other replies block this handler until spoken.
            SP.Speak(FoundResult + ", How Are You?", SpeechVoiceSpeakFlags.SVSFlagsAsync)


        ElseIf (FoundResult = "im fine") Then
            SP.Speak("thats good")
        ElseIf (FoundResult = "how are you?") Then
            SP.Speak("im fine")
        ElseIf (FoundResult = "thank you") Then
            SP.Speak("welcome")

        ElseIf (FoundResult = "do you like milk?") Then
            SP.Speak("yes ,do you?")
        ElseIf (FoundResult = "yes") Then
            SP.Speak("cool")
        ElseIf (FoundResult = "no") Then
            SP.Speak("maybe")


        End If


    End Sub


End Module
