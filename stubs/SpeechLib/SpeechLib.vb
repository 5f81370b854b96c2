' Stand-in for SpeechLib, the COM type library of Windows' SAPI 5 speech recognizer and
' synthesizer, which this machine does not have. Standard input is the microphone: each line is
' one utterance. Standard output is the speakers: each spoken text is a line of its own. Only the
' members that the programs call are here; the I-names are classes, not COM interfaces.

Public Enum SpeechRuleAttributes
    SRATopLevel = 1
    SRADynamic = 32
End Enum

Public Enum SpeechRuleState
    SGDSInactive = 0
    SGDSActive = 1
End Enum

Public Enum SpeechGrammarWordType
    SGLexical = 1
End Enum

Public Enum SpeechLoadOption
    SLOStatic = 0
End Enum

Public Enum SpeechRecognitionType
    SRTStandard = 0
End Enum

Public Enum SpeechVoiceSpeakFlags
    SVSFDefault = 0
    SVSFlagsAsync = 1
End Enum

Public Class SpVoice
    Public Sub Speak(ByVal Text As String, Optional ByVal Flags As SpeechVoiceSpeakFlags = SpeechVoiceSpeakFlags.SVSFDefault)
        If (Flags And SpeechVoiceSpeakFlags.SVSFlagsAsync) <> 0 Then
            ThreadPool.QueueUserWorkItem(Sub(state) Console.WriteLine(Text))
        Else
            Console.WriteLine(Text)
        End If
    End Sub
End Class

Public Class SpVoiceClass
    Inherits SpVoice
End Class

Public Class SpSharedRecoContext
    Public Event Recognition(ByVal StreamNumber As Integer, ByVal StreamPosition As Object, ByVal RecognitionType As SpeechRecognitionType, ByVal Result As ISpeechRecoResult)
    Private ReadOnly grammars As New List(Of ISpeechRecoGrammar)
    Private listener As Thread

    Public Function CreateGrammar(Optional ByVal GrammarId As Object = 0) As ISpeechRecoGrammar
        Dim grammar As New ISpeechRecoGrammar(Me)
        SyncLock grammars
            grammars.Add(grammar)
        End SyncLock
        Return grammar
    End Function

    ' Listening starts when a rule or dictation is first set active; lines typed before wait.
    Friend Sub Listen()
        If listener IsNot Nothing Then Return
        listener = New Thread(AddressOf Hear) With {.IsBackground = True}
        listener.Start()
    End Sub

    Private Sub Hear()
        Dim line As String = Console.ReadLine()
        Do Until line Is Nothing
            Dim heard As String = Nothing
            SyncLock grammars
                For Each grammar In grammars
                    heard = grammar.Hear(line)
                    If heard IsNot Nothing Then Exit For
                Next
            End SyncLock
            If heard IsNot Nothing Then
                RaiseEvent Recognition(1, 0, SpeechRecognitionType.SRTStandard, New ISpeechRecoResult(heard))
            End If
            line = Console.ReadLine()
        Loop
    End Sub
End Class

Public Class SpSharedRecoContextClass
    Inherits SpSharedRecoContext
End Class

Public Class ISpeechRecoGrammar
    Public ReadOnly Rules As New ISpeechGrammarRules
    Private ReadOnly context As SpSharedRecoContext
    Private dictationLoaded, dictating As Boolean

    Friend Sub New(ByVal context As SpSharedRecoContext)
        Me.context = context
    End Sub

    Public Sub CmdSetRuleState(ByVal Name As String, ByVal State As SpeechRuleState)
        Rules.Item(Name).Active = (State = SpeechRuleState.SGDSActive)
        If State = SpeechRuleState.SGDSActive Then context.Listen()
    End Sub

    Public Sub DictationLoad(Optional ByVal TopicName As String = "", Optional ByVal LoadOption As SpeechLoadOption = SpeechLoadOption.SLOStatic)
        dictationLoaded = True
    End Sub

    Public Sub DictationSetState(ByVal State As SpeechRuleState)
        dictating = (State = SpeechRuleState.SGDSActive)
        If dictating Then context.Listen()
    End Sub

    ' A committed phrase of an active rule in its own spelling, else under dictation the line itself.
    Friend Function Hear(ByVal line As String) As String
        Dim spoken As String = line.Trim()
        For Each rule In Rules.All
            If rule.Active Then
                For Each phrase In rule.Committed
                    If String.Equals(phrase, spoken, StringComparison.OrdinalIgnoreCase) Then Return phrase
                Next
            End If
        Next
        If dictationLoaded And dictating Then Return line
        Return Nothing
    End Function
End Class

Public Class ISpeechGrammarRules
    Private ReadOnly byName As New Dictionary(Of String, ISpeechGrammarRule)

    Public Function Add(ByVal RuleName As String, ByVal Attributes As SpeechRuleAttributes, Optional ByVal RuleId As Integer = 0) As ISpeechGrammarRule
        Dim rule As New ISpeechGrammarRule
        byName.Add(RuleName, rule)
        Return rule
    End Function

    ' Words added to a rule are heard only from its next Commit on.
    Public Sub Commit()
        For Each rule In byName.Values
            rule.Committed = rule.InitialState.Phrases.ToArray()
        Next
    End Sub

    Friend Function Item(ByVal Name As String) As ISpeechGrammarRule
        Return byName(Name)
    End Function

    Friend Function All() As ISpeechGrammarRule()
        Return byName.Values.ToArray()
    End Function
End Class

Public Class ISpeechGrammarRule
    Public ReadOnly InitialState As New ISpeechGrammarRuleState
    Friend Active As Boolean
    Friend Committed As String() = {}
End Class

Public Class ISpeechGrammarRuleState
    Friend ReadOnly Phrases As New List(Of String)

    ' The words, split at the separators, make one phrase that ends the rule.
    Public Sub AddWordTransition(ByVal DestState As ISpeechGrammarRuleState, ByVal Words As String, Optional ByVal Separators As String = " ", Optional ByVal Type As SpeechGrammarWordType = SpeechGrammarWordType.SGLexical, Optional ByVal PropertyName As String = "", Optional ByVal PropertyId As Integer = 0, Optional ByRef PropertyValue As Object = Nothing, Optional ByVal Weight As Single = 1)
        Phrases.Add(String.Join(" ", Words.Split(Separators.ToCharArray(), StringSplitOptions.RemoveEmptyEntries)))
    End Sub
End Class

Public Class ISpeechRecoResult
    Public ReadOnly PhraseInfo As ISpeechPhraseInfo

    Friend Sub New(ByVal text As String)
        PhraseInfo = New ISpeechPhraseInfo(text)
    End Sub
End Class

Public Class ISpeechPhraseInfo
    Private ReadOnly words As String()

    Friend Sub New(ByVal text As String)
        words = text.Split(" "c)
    End Sub

    ' Elements are the words of the phrase; -1 takes all from StartElement on.
    Public Function GetText(Optional ByVal StartElement As Integer = 0, Optional ByVal Elements As Integer = -1, Optional ByVal UseReplacements As Boolean = True) As String
        If Elements < 0 Then Elements = words.Length - StartElement
        Return String.Join(" ", words, StartElement, Elements)
    End Function
End Class
