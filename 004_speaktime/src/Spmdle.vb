' Wraps SAPI speech output and command recognition in shared module state. SPRec_cr must run
' first: it builds the context, grammar and one dynamic top-level rule, which addwrd fills and
' SPRec_BG or SpRec_st commit and switch on or off. Dic reassigns grammer to a dictation grammar.
Imports SpeechLib
Public Module Spmdle
    Public SP As SpVoice = New SpVoiceClass
    Public WithEvents objrec As SpeechLib.SpSharedRecoContext
    Public grammer As ISpeechRecoGrammar
    Private rule As ISpeechGrammarRule
    Private propvalue As Object = ""
    Public Sub SPRec_cr()
        objrec = New SpSharedRecoContextClass
        grammer = objrec.CreateGrammar()
        rule = grammer.Rules.Add("MenuCommand", SpeechRuleAttributes.SRATopLevel Or SpeechRuleAttributes.SRADynamic)
    End Sub


    Public Sub addwrd(ByVal wrd As String)
        ' A destination of Nothing ends the rule after this transition, and the space separator
        ' lets a multi-word string form one phrase.
        rule.InitialState.AddWordTransition(Nothing, wrd, " ", SpeechGrammarWordType.SGLexical, wrd, 0, propvalue, 1.0F)
    End Sub


    Public Sub SPRec_BG()
        grammer.Rules.Commit()
        grammer.CmdSetRuleState("MenuCommand", SpeechRuleState.SGDSActive)

    End Sub
    Public Sub SpRec_st()
        grammer.Rules.Commit()
        grammer.CmdSetRuleState("MenuCommand", SpeechRuleState.SGDSInactive)

    End Sub
    Public Sub Dic()
        grammer = objrec.CreateGrammar(1)
        grammer.DictationLoad()
        grammer.DictationSetState(SpeechRuleState.SGDSActive)
    End Sub
    Public Sub stopdic()
        grammer.DictationSetState(SpeechRuleState.SGDSInactive)
    End Sub
End Module
