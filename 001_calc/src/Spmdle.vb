''' <summary>
''' Runs a spoken three-step calculator over SAPI. SPRec_cr creates the shared recognition context
''' and one dynamic top-level rule, addwrd adds words to that rule, and SPRec_BG commits and
''' activates it, so these must be called in that order. Each recognition raises Reco_Event, which
''' uses stage (0, 1, 2) to collect a first number, an operation word and a second number, then
''' speaks the result and starts over.
''' </summary>
Public Module Spmdle
    Public WithEvents objrec As SpeechLib.SpSharedRecoContext
    Public grammer As SpeechLib.ISpeechRecoGrammar
    Public SP As New SpeechLib.SpVoice
    Dim rule As SpeechLib.ISpeechGrammarRule


    Public Sub SPRec_cr()
        'creates the objrecgocitioncontext

        objrec = New SpeechLib.SpSharedRecoContext

        grammer = objrec.CreateGrammar
        ' The rule is dynamic so that addwrd can still add words to it after it is created.
        rule = grammer.Rules.Add("MenuCommand", SpeechLib.SpeechRuleAttributes.SRATopLevel Or SpeechLib.SpeechRuleAttributes.SRADynamic, 0)
    End Sub

    Dim propvalue As Object = ""

    'add a word to speech recognision engine
    Public Sub addwrd(ByVal wrd As String)
        ' Each call adds one word as a direct transition from the rule's initial state, with the
        ' word itself as the property name; it is only recognised after SPRec_BG commits.
        rule.InitialState.AddWordTransition(Nothing, wrd, " ", SpeechLib.SpeechGrammarWordType.SGLexical, wrd, 0, propvalue, 1.0)
    End Sub

    'start the Speech Recogision
    Public Sub SPRec_BG()
        'begine the SpRec
        ' Commit the added words before activating the rule so they can be recognised.
        grammer.Rules.Commit()
        grammer.CmdSetRuleState("MenuCommand", SpeechLib.SpeechRuleState.SGDSActive)
    End Sub

    Public Sub SpRec_st()
        grammer.CmdSetRuleState("MenuCommand", SpeechLib.SpeechRuleState.SGDSInactive)
    End Sub

    Public Sub Dic()
        'Activate the dictation mode
        grammer = objrec.CreateGrammar(1)
        grammer.DictationLoad("", SpeechLib.SpeechLoadOption.SLOStatic)
        grammer.DictationSetState(SpeechLib.SpeechRuleState.SGDSActive)
    End Sub

    Public Sub stopdic()
        grammer.DictationSetState(SpeechLib.SpeechRuleState.SGDSInactive)
    End Sub

    Dim firstNum As Double
    Dim operation As Short
    Dim stage As Integer
    Dim secondNum As Double
    Public Sub Reco_Event(ByVal streamnmber As Integer, ByVal streamposition As Object, ByVal Recognitiontype As SpeechLib.SpeechRecognitionType, ByVal Result As SpeechLib.ISpeechRecoResult) Handles objrec.Recognition
        Dim tot As Double
        Dim rText As String
        rText = Result.PhraseInfo.GetText(0, -1, True)


        ' Val gives 0 for non-numeric text, so words are ignored at stages 0 and 2, and so is "0";
        ' any unmatched text leaves stage unchanged.
        If stage = 0 And Val(rText) > 0 Then
            'store 1st number
            firstNum = Val(rText)
            stage = 1
            SP.Speak("Please say the operation")
        ElseIf stage = 1 And (rText = "add" Or rText = "subtract" Or rText = "multiple" Or rText = "divide") Then
            'store operation
            If rText = "add" Then operation = 1
            If rText = "subtract" Then operation = 2
            If rText = "multiple" Then operation = 3
            If rText = "divide" Then operation = 4


            SP.Speak("Please say the second number")
            stage = 2
        ElseIf stage = 2 And Val(rText) > 0 Then
            'store 2nd number
            secondNum = Val(rText)
            If operation = 1 Then tot = firstNum + secondNum
            If operation = 2 Then tot = firstNum - secondNum
            If operation = 3 Then tot = firstNum * secondNum
            ' For example, 12 then divide then 4 sets tot to 3.
            If operation = 4 Then tot = firstNum / secondNum
            SP.Speak("the total is - " & tot)
            ' Going back to 0 makes the next spoken number start a new calculation.
            stage = 0
            SP.Speak("Please say the first number")
        End If
    End Sub
End Module
