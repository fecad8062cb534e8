' Connects a speech-driven smart-home front end to one of several chat services: the chat history
' is turned into the request format of the selected provider, sent over HTTP, and the reply is
' parsed into a clSmartHomeCommand. Each provider class only forwards to module-level functions,
' while model names, service addresses and keys live in module-level properties shared by all
' calls. InitAssistantModule must run first, because it reads keys, hosts and the selected
' provider from the registry and loads the stored history, rules and scheduler queue. A request
' goes from askAssistantWithHistoryAsync through CurrentAssistant to a provider function, which
' builds its prompt from BuildSmartHomeInstructions and the live house state; any failure is then
' mapped to a German message for the user. The history raises newMessage on every addition, and
' the module forwards it to the chat panel on the form's thread.
Imports System.IO
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Net.Http
Imports System.Text
Imports System.Net

Module modAssistant

#Region "Assistants"

    ''' <summary>
    ''' Contract shared by the four chat services. Model is backed by module-level properties, so
    ''' setting it on a provider instance changes the model used by every later request to that
    ''' service. GetAssistantResponseAsync takes the whole history, and each implementation picks
    ''' the message layout its service expects. askAssistantWithHistoryAsync calls
    ''' ValidateApiKeyAsync only after a failed answer, to choose between a key error and a
    ''' status-code message.
    ''' </summary>
    Public Interface IAssistantProvider
        Property Model As String
        ReadOnly Property Name As String
        Function GetAssistantResponseAsync(history As clChatHistory) As Task(Of clSmartHomeCommand)
        Function GetAvailableModelsAsync() As Task(Of List(Of String))
        Function ValidateApiKeyAsync() As Task(Of Boolean)
    End Interface

    ''' <summary>
    ''' Lookup table for InitAssistantModule, which picks CurrentAssistant by matching Name. The
    ''' instances hold no state of their own, so one shared read-only list is enough.
    ''' </summary>
    Public ReadOnly AssistantProviders As New List(Of IAssistantProvider) From {
        New ClaudeProvider(),
        New ChatGPTProvider(),
        New GeminiProvider(),
        New OllamaProvider()
    }

    ''' <summary>
    ''' Adapter for the chat-completions service; every member forwards to the functions in the
    ''' ChatGPT region.
    ''' </summary>
    Public Class ChatGPTProvider
        Implements IAssistantProvider

        Public ReadOnly Property Name As String Implements IAssistantProvider.Name
            Get
                Return "ChatGPT"
            End Get
        End Property
        ''' <summary>
        ''' Reads and writes chatGPT_Model. getChatGPT_AssistantAsync fills the same backing field
        ''' when it is blank, so after a request Model shows the model that was actually picked.
        ''' </summary>
        Public Property Model As String Implements IAssistantProvider.Model
            Get
                Return chatGPT_Model
            End Get
            Set(value As String)
                chatGPT_Model = value
            End Set
        End Property

        ''' <summary>
        ''' Sends the history with a system message that contains the current house state, so status
        ''' questions can be answered from it.
        ''' </summary>
        Public Function GetAssistantResponseAsync(history As clChatHistory) As Task(Of clSmartHomeCommand) Implements IAssistantProvider.GetAssistantResponseAsync
            Return getChatGPT_AssistantAsync(history.getChatGPTList(True))
        End Function
        Function GetAvailableModelsAsync() As Task(Of List(Of String)) Implements IAssistantProvider.GetAvailableModelsAsync
            Return getChatGPTModelsAsync()
        End Function

        Function ValidateApiKeyAsync() As Task(Of Boolean) Implements IAssistantProvider.ValidateApiKeyAsync
            Return ValidateGPTApiKeyAsync()
        End Function

    End Class

    ''' <summary>
    ''' Adapter for the generateContent service. Model can read blank while requests still go out,
    ''' because getGemini_AssistantAsync then puts a fixed fallback name into the URL without
    ''' storing it.
    ''' </summary>
    Public Class GeminiProvider
        Implements IAssistantProvider

        Public ReadOnly Property Name As String Implements IAssistantProvider.Name
            Get
                Return "Gemini"
            End Get
        End Property
        Public Property Model As String Implements IAssistantProvider.Model
            Get
                Return Gemini_Model
            End Get
            Set(value As String)
                Gemini_Model = value
            End Set
        End Property

        ''' <summary>
        ''' This layout has no system message; getGeminiList instead puts the instructions and house
        ''' state in front of the oldest user turn in the window.
        ''' </summary>
        Public Function GetAssistantResponseAsync(history As clChatHistory) As Task(Of clSmartHomeCommand) Implements IAssistantProvider.GetAssistantResponseAsync
            Return getGemini_AssistantAsync(history.getGeminiList())
        End Function
        Function GetAvailableModelsAsync() As Task(Of List(Of String)) Implements IAssistantProvider.GetAvailableModelsAsync
            Return getGeminiModelsAsync()
        End Function
        Function ValidateApiKeyAsync() As Task(Of Boolean) Implements IAssistantProvider.ValidateApiKeyAsync
            Return ValidateGeminiApiKeyAsync()
        End Function

    End Class

    ''' <summary>
    ''' Adapter for the messages service. The instructions are not part of the message list;
    ''' getClaude_AssistantAsync sends them separately in the request's system field.
    ''' </summary>
    Public Class ClaudeProvider
        Implements IAssistantProvider

        Public ReadOnly Property Name As String Implements IAssistantProvider.Name
            Get
                Return "Claude"
            End Get
        End Property
        Public Property Model As String Implements IAssistantProvider.Model
            Get
                Return Claude_Model
            End Get
            Set(value As String)
                Claude_Model = value
            End Set
        End Property

        Public Function GetAssistantResponseAsync(history As clChatHistory) As Task(Of clSmartHomeCommand) Implements IAssistantProvider.GetAssistantResponseAsync
            Return getClaude_AssistantAsync(history.getClaudeList())
        End Function
        Function GetAvailableModelsAsync() As Task(Of List(Of String)) Implements IAssistantProvider.GetAvailableModelsAsync
            Return getClaudeModelsAsync()
        End Function
        Function ValidateApiKeyAsync() As Task(Of Boolean) Implements IAssistantProvider.ValidateApiKeyAsync
            Return ValidateClaudeApiKeyAsync()
        End Function

    End Class

    ''' <summary>
    ''' Adapter for a local server reached through OllamaServer and OllamaPort.
    ''' </summary>
    Public Class OllamaProvider
        Implements IAssistantProvider

        Public ReadOnly Property Name As String Implements IAssistantProvider.Name
            Get
                Return "Ollama"
            End Get
        End Property

        Public Property Model As String Implements IAssistantProvider.Model
            Get
                Return OllamaModel
            End Get
            Set(value As String)
                OllamaModel = value
            End Set
        End Property

        Public Function GetAssistantResponseAsync(history As clChatHistory) As Task(Of clSmartHomeCommand) Implements IAssistantProvider.GetAssistantResponseAsync
            ' Reuses the chat-completions message layout without the house state, so the system
            ' text carries only the schema, the date and the rules. The request is then limited to
            ' the 1024-token context set in getOllama_AssistantAsync.
            Return getOllama_AssistantAsync(history.getChatGPTList(False))
        End Function

        Function GetAvailableModelsAsync() As Task(Of List(Of String)) Implements IAssistantProvider.GetAvailableModelsAsync
            Return getOllamaModelsAsync()
        End Function

        ''' <summary>
        ''' No key is involved; the check only tests whether the server answers the tag list.
        ''' </summary>
        Function ValidateApiKeyAsync() As Task(Of Boolean) Implements IAssistantProvider.ValidateApiKeyAsync
            Return ValidateOllamaApiKeyAsync()
        End Function

    End Class

    ''' <summary>
    ''' Only data is read from the model list reply; getChatGPTModelsAsync keeps the ids whose
    ''' owned_by equals "openai".
    ''' </summary>
    Private Class clGPTModelsResponse
        Public Property data As List(Of clGPTModelData)
    End Class

    Private Class clGPTModelData
        Public Property id As String
        Public Property [object] As String
        Public Property owned_by As String
    End Class

    ' GPT Completion
    Private Class clGPTCompletionResponse
        ''' <summary>
        ''' Shape of a completion reply. getChatGPT_AssistantAsync reads only
        ''' choices(0).message.content; the other properties are filled during deserialization but
        ''' are not read in this module.
        ''' </summary>
        Public Property id As String
        Public Property [object] As String
        Public Property created As Long
        Public Property model As String
        Public Property choices As List(Of clGPTChoice)
        Public Property usage As clGPTUsage
        Public Property prompt_filter_results As List(Of clGPTPromptFilterResult)
    End Class

    Private Class clGPTChoice
        Public Property index As Integer
        Public Property message As clGPTMessage
        Public Property finish_reason As String
        Public Property logprobs As Object
        Public Property content_filter_results As clGPTContentFilterResults
    End Class

    Private Class clGPTMessage
        Public Property role As String
        Public Property content As String
        Public Property function_call As Object
    End Class

    Private Class clGPTUsage
        Public Property prompt_tokens As Integer
        Public Property completion_tokens As Integer
        Public Property total_tokens As Integer
    End Class

    Private Class clGPTPromptFilterResult
        Public Property prompt_index As Integer
        Public Property content_filter_results As clGPTContentFilterResults
    End Class

    Private Class clGPTContentFilterResults
        Public Property hate As clGPTFilterDetail
        Public Property self_harm As clGPTFilterDetail
        Public Property sexual As clGPTFilterDetail
        Public Property violence As clGPTFilterDetail
    End Class

    Private Class clGPTFilterDetail
        Public Property filtered As Boolean
        Public Property severity As String
    End Class

    ' Models für Claude
    Public Class clClaudeCompletionResponse
        ''' <summary>
        ''' Reply of the messages service. Only content(0) is used, and only when its type is
        ''' "text"; the usage and stop fields are not read here.
        ''' </summary>
        Public Property id As String
        Public Property type As String
        Public Property role As String
        Public Property model As String
        Public Property stop_reason As String
        Public Property stop_sequence As String
        Public Property usage As clClaudeUsage
        Public Property content As List(Of clClaudeContentItem)
    End Class

    Public Class clClaudeUsage
        Public Property input_tokens As Integer
        Public Property output_tokens As Integer
    End Class

    Public Class clClaudeContentItem
        Public Property type As String
        Public Property text As String
    End Class

    Public Class clClaudeModelItem
        Public Property id As String
        Public Property type As String
        Public Property display_name As String
        Public Property created_at As DateTime
    End Class

    Public Class clClaudeModelListResponse
        ''' <summary>
        ''' Maps the JSON array "data" onto Models. getClaudeModelsAsync returns the ids in the
        ''' order the service lists them, without sorting.
        ''' </summary>
        <JsonProperty("data")>
        Public Property Models As List(Of clClaudeModelItem)
        Public Property type As String
        Public Property has_more As Boolean
        Public Property first_id As String
        Public Property last_id As String
    End Class


    ''' <summary>
    ''' Non-streamed chat reply. Because the request sets stream to False, the server returns a
    ''' single object, and only message.content is read.
    ''' </summary>
    Private Class clOllamaCompletionResponse
        Public Property model As String
        Public Property created_at As DateTime
        Public Property message As clOllamaResponseMessage
        Public Property done As Boolean
        Public Property done_reason As String
        Public Property total_duration As Long
        Public Property load_duration As Long
    End Class

    ''' <summary>
    ''' Public fields rather than properties. Json.NET fills public fields too, so content is set
    ''' during deserialization. thinking is received but not used.
    ''' </summary>
    Private Class clOllamaResponseMessage
        Public role As String        ' z.B. "assistant"
        Public content As String     ' die eigentliche Textantwort
        Public thinking As String    ' Chain-of-thought / Reasoning
    End Class


    ''' <summary>
    ''' Reply of /api/tags; each entry's name becomes one item of the model list.
    ''' </summary>
    Public Class clOllamaModelListResponse
        Public Property models As clOllamaModel()
    End Class

    Public Class clOllamaModel
        Public Property name As String
        Public Property model As String
        Public Property modified_at As DateTime
        Public Property size As Long
        Public Property digest As String
    End Class


    ''' <summary>
    ''' One history entry pairs a user query with its answer. answer starts with a placeholder text
    ''' and keeps it until Add is called with a non-user role. If an entry never gets an answer,
    ''' that placeholder is sent as the assistant turn once the entry is no longer the newest.
    ''' </summary>
    Public Class clChatMessage
        Public Property query As String = ""
        Public Property answer As String = "keine Ahnung"
        Public Property source As eSpeechMessageSource
        Public Property ControllerName As String = ""
        Public Property timestamp As DateTime
    End Class

    ''' <summary>
    ''' Ordered chat log plus a cursor for stepping through past entries. Add appends entries, and
    ''' the message-list functions turn at most the last five entries into provider messages,
    ''' treating the newest entry as the pending question.
    ''' </summary>
    Public Class clChatHistory
        Private m_history As List(Of clChatMessage)

        Public Sub New()
            init()
        End Sub

        ''' <summary>
        ''' Starts with one entry, so the cursor points at index 0 instead of -1.
        ''' </summary>
        Public Sub New(msg As clChatMessage)
            init()
            m_history.Add(msg)
            m_RecallPointer = m_history.Count - 1
        End Sub

        ''' <summary>
        ''' An empty list leaves the cursor at -1; getRecallChatMessage clamps it before reading.
        ''' </summary>
        Private Sub init()
            m_history = New List(Of clChatMessage)
            m_RecallPointer = m_history.Count - 1
        End Sub
        ''' <summary>
        ''' Index into m_history used by the recall property. Add and the constructors move it to
        ''' the newest entry, and setRecallChatIndex sets it from an outside index.
        ''' </summary>
        Private m_RecallPointer As Integer

        ''' <summary>
        ''' A user message opens a new entry. Any other role writes the text into the answer of the
        ''' newest entry, so an answer must follow its query. If the history is empty at that point,
        ''' index -1 makes the list access throw; the exception goes to storeException and no
        ''' newMessage event is raised.
        ''' </summary>
        Public Sub Add(source As eSpeechMessageSource, role As eSpeechMessageRole, text As String, Controller As String)
            Try
                If role = eSpeechMessageRole.user Then


                    Dim msg As New clChatMessage() With {.source = source,
                                                        .query = text,
                                                        .timestamp = Now,
                                                        .ControllerName = Controller}
                    m_history.Add(msg)
                Else

                    ' letzten Eintrag holen und answer zuweisen
                    Dim len As Integer = m_history.Count - 1
                    Dim lastMessage As clChatMessage = m_history(len)
                    lastMessage.answer = text
                    m_history(len) = lastMessage

                End If

                ' The cursor moves to the end before the event is raised, so a handler that
                ' recalls with previous gets the entry before the one just added.
                m_RecallPointer = m_history.Count - 1
                ' Listeners get the source, role and raw text, not the entry itself;
                ' ChatHistory_newMessage forwards these to the chat panel.
                RaiseEvent newMessage(source, role, text)
            Catch ex As Exception
                storeException(ex)
            End Try
        End Sub

        ''' <summary>
        ''' Setting this swaps the whole list, as LoadChatHistory does, without moving the cursor;
        ''' the next recall call clamps the cursor into range.
        ''' </summary>
        Public Property History As List(Of clChatMessage)
            Get
                Return m_history
            End Get
            Set(value As List(Of clChatMessage))
                m_history = value
            End Set
        End Property

        ''' <summary>
        ''' Gemini message list. With seven entries, Skip(2) keeps entries 2 to 6, giving five user
        ''' turns plus model turns for the first four: nine items in all. The instructions with
        ''' house data are joined in front of the first kept query, because this layout has no
        ''' system role. On an exception, the error is stored and the items built so far are
        ''' returned.
        ''' </summary>
        Function getGeminiList() As List(Of Object)
            Dim messages As New List(Of Object)
            Try
                Dim isFirstMessage As Boolean = True
                Dim name As String = ""

                ' Built once per call, so the status data reflects the house at the moment of the
                ' request.
                Dim InstructionsWithSmartHomeData As String = BuildSmartHomeInstructions(True)

                ' die letzten Einträge holen
                Dim RecentChat As List(Of clChatMessage) = m_history.Skip((Math.Max(0, m_history.Count - 5))).ToList()

                ' Count - 5, floored at 0, is where the window starts: three entries keep all
                ' three, and seven entries start at index 2.
                For i As Integer = 0 To RecentChat.Count - 1
                    Dim chatMessage = RecentChat(i)
                    Dim isFirst = (i = 0)
                    ' The newest entry has no answer yet, so the list ends with a user turn for
                    ' the service to answer.
                    Dim isLast = (i = RecentChat.Count - 1)
                    ' Benutzeranfrage hinzufügen
                    messages.Add(New With {
                        .role = "user",
                        .parts = {New With {.text = If(isFirst, InstructionsWithSmartHomeData & chatMessage.query, chatMessage.query)}}
                    })
                    ' Modellantwort hinzufügen (nur wenn nicht die letzte Interaktion)
                    If Not isLast Then
                        messages.Add(New With {
                            .role = "model",
                            .parts = {New With {.text = chatMessage.answer}}
                        })
                    End If
                Next

            Catch ex As Exception
                storeException(ex)
            End Try
            Return messages
        End Function


        ''' <summary>
        ''' Chat-completions layout used by the ChatGPT and Ollama providers: one system message
        ''' first, then alternating user and assistant turns for the last five entries. With seven
        ''' entries this gives 1 + 5 + 4 = 10 messages. includeSmartHomeData only decides whether
        ''' the house state is part of the system text.
        ''' </summary>
        Function getChatGPTList(includeSmartHomeData As Boolean) As List(Of Object)
            Dim messages As New List(Of Object)
            Try

                ' statische Daten auf Anfrage hinzufügen
                messages.Add(New With {.role = "system", .content = BuildSmartHomeInstructions(includeSmartHomeData)})

                ' die letzten Einträge holen
                Dim RecentChat As List(Of clChatMessage) = m_history.Skip((Math.Max(0, m_history.Count - 5))).ToList()
                For i As Integer = 0 To RecentChat.Count - 1

                    Dim chatMessage = RecentChat(i)
                    Dim isLast As Boolean = (i = RecentChat.Count - 1)
                    'current user request
                    messages.Add(New With {.role = "user", .content = chatMessage.query})
                    'add assistant data if not last user request (has no answer yet)
                    If isLast = False Then messages.Add(New With {.role = "assistant", .content = chatMessage.answer})
                Next
            Catch ex As Exception
                storeException(ex)
            End Try
            Return messages
        End Function

        ''' <summary>
        ''' Same alternation as getChatGPTList but without a system message, because
        ''' getClaude_AssistantAsync passes the instructions in the request body. With seven entries
        ''' this gives nine turns, starting and ending with a user turn.
        ''' </summary>
        Function getClaudeList() As List(Of Object)

            Dim messages As New List(Of Object)
            Try
                ' die letzten Einträge holen
                Dim RecentChat As List(Of clChatMessage) = m_history.Skip((Math.Max(0, m_history.Count - 5))).ToList()
                For i As Integer = 0 To RecentChat.Count - 1

                    Dim chatMessage = RecentChat(i)
                    Dim isLast As Boolean = (i = RecentChat.Count - 1)
                    'current user request
                    messages.Add(New With {.role = "user", .content = chatMessage.query})
                    'add assistant data if not last user request (has no answer yet)
                    If isLast = False Then messages.Add(New With {.role = "assistant", .content = chatMessage.answer})
                Next
            Catch ex As Exception
                storeException(ex)
            End Try
            Return messages
        End Function


        ''' <summary>
        ''' Default property: history(direction) moves the cursor and returns the entry it lands on.
        ''' first and last jump to the ends; previous and next move one step and stop at the ends,
        ''' so previous at index 0 returns entry 0 again. The clamp to 0 runs before the clamp to
        ''' Count - 1, so on an empty history the index ends at -1 and the list access throws.
        ''' </summary>
        Default Public ReadOnly Property getRecallChatMessage(mode As eRecallHistoryDirection) As clChatMessage
            Get
                Select Case mode
                    Case eRecallHistoryDirection.first
                        m_RecallPointer = 0

                    Case eRecallHistoryDirection.last
                        m_RecallPointer = m_history.Count - 1

                    Case eRecallHistoryDirection.previous
                        m_RecallPointer -= 1

                    Case eRecallHistoryDirection.next
                        m_RecallPointer += 1

                End Select

                ' Example: with the cursor at 0, previous gives -1, which is clamped back to 0.
                ' With the cursor at the newest of four entries, next gives 4, which is clamped to
                ' 3.
                If m_RecallPointer < 0 Then m_RecallPointer = 0
                If m_RecallPointer > m_history.Count - 1 Then m_RecallPointer = m_history.Count - 1

                Return m_history(m_RecallPointer)

            End Get
        End Property

        ''' <summary>
        ''' Maps an outside index to a history entry by halving and rounding down: 4 and 5 both give
        ''' 2, and 0 and 1 give 0. There is no clamping here; the recall property clamps on its next
        ''' call. Math.Floor returns a Double, which is converted implicitly to the Integer field.
        ''' </summary>
        Sub setRecallChatIndex(index As Integer)
            m_RecallPointer = Math.Floor(index / 2)
        End Sub

        ''' <summary>
        ''' Raised by Add after every successful addition or answer update.
        ''' </summary>
        Public Event newMessage(source As eSpeechMessageSource, role As eSpeechMessageRole, text As String)

    End Class
    ''' <summary>
    ''' getChatGPT_AssistantAsync reads and writes this backing field directly. A blank value means
    ''' the model is picked from the service's list on the next request.
    ''' </summary>
    Private Property m_chatGPT_Model As String = ""
    Public Property chatGPT_Model As String
        Get
            Return m_chatGPT_Model
        End Get
        Set(value As String)
            m_chatGPT_Model = value
        End Set
    End Property

    ''' <summary>
    ''' When this is blank, getGemini_AssistantAsync uses a fixed model name in the URL, and this
    ''' field stays blank.
    ''' </summary>
    Private Property m_Gemini_Model As String = ""
    Public Property Gemini_Model As String
        Get
            Return m_Gemini_Model
        End Get
        Set(value As String)
            m_Gemini_Model = value
        End Set
    End Property

    ''' <summary>
    ''' When this is blank, getClaude_AssistantAsync stores the first id from the model list here
    ''' before sending.
    ''' </summary>
    Private Property m_Claude_Model As String = ""
    Public Property Claude_Model As String
        Get
            Return m_Claude_Model
        End Get
        Set(value As String)
            m_Claude_Model = value
        End Set
    End Property

    ''' <summary>
    ''' The host and port are combined as host:port under plain http for both /api/chat and
    ''' /api/tags. In the code shown, only the host is read from the registry; the port keeps this
    ''' value.
    ''' </summary>
    Private Property OllamaServer As String = "localhost"
    Private Property OllamaPort As Long = 11434
    ''' <summary>
    ''' When this is blank, the first model name reported by /api/tags is stored here on the next
    ''' request.
    ''' </summary>
    Private Property m_OllamaModel As String = ""
    Public Property OllamaModel As String
        Get
            Return m_OllamaModel
        End Get
        Set(value As String)
            m_OllamaModel = value
        End Set
    End Property

    ' Maximale Anzahl von Nachrichten, die im Verlauf behalten werden
    Private Const maxHistoryLength As Integer = 5

    ' Konstanten für die API-Endpunkte
    Private Property chatGPTApiUrl As String = "https://api.openai.com/v1/chat/completions"
    ''' <summary>
    ''' InitAssistantModule overwrites these addresses from the registry; the initial values apply
    ''' only until then, or if that method fails before reaching them.
    ''' </summary>
    Private Property chatGPTEngineUrl As String = "https://api.openai.com/v1/engines"
    Private Property chatGPTModelsUrl As String = "https://api.openai.com/v1/models"
    Private Property GeminiBaseUrl As String = "https://generativelanguage.googleapis.com/v1beta/models"
    Private Property ClaudeApiUrl As String = "https://api.anthropic.com/v1/messages"
    Private Property ClaudeModelsUrl As String = "https://api.anthropic.com/v1/models"


    ''' <summary>
    ''' Bound through Handles to the WithEvents field ChatHistory, so it fires for whatever object
    ''' that field holds. Add can run on a non-UI thread, so BeginInvoke queues the panel update on
    ''' the form's thread and returns at once. An exception from BeginInvoke itself, such as when
    ''' the form has no window handle yet, goes to storeException.
    ''' </summary>
    Private Sub ChatHistory_newMessage(source As eSpeechMessageSource, role As eSpeechMessageRole, text As String) Handles ChatHistory.newMessage
        Try
            public_frmSpeech.BeginInvoke(Sub()
                                             public_frmSpeech.chatPanelControl.AddMessage(source, role, text)
                                         End Sub)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Module-wide history; WithEvents lets ChatHistory_newMessage handle its newMessage event.
    ''' </summary>
    Public WithEvents ChatHistory As New clChatHistory
    Public Property ChatHistoryStorage As String = IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "ChatHistory.json")

    Public Property SmartHomeSchedulerStorage As String = IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "SmartHomeScheduler.json")

    Public Property SpeechAssiInstructions As String

    Public Property DefaultSpeechAssiInstructions As String = "Du bist Lucy, die smarte Hausassistenz. Antworte immer auf Deutsch, präzise und kurz. Lass Sternchen weg. Anrede: Du."

    ''' <summary>
    ''' The three lists are joined with " | " into the schema text of BuildSmartHomeInstructions;
    ''' for example, the intent list becomes "command | query | general". Editing them changes which
    ''' values the model is told to use.
    ''' </summary>
    Public Property Instructions_Intent As String() = {"command", "query", "general"}
    Public Property Instructions_Category As String() = {"light", "heating", "power", "temperature", "weather", "window", "cover", "music", "radio", "reminder", "system", "general"}
    Public Property Instructions_Action As String() = {"on", "off", "set", "get", "open", "close", "shade", "play", "stop", "volume", "status", "none"}

    ''' <summary>
    ''' InitAssistantModule loads its queue and wires its TaskExecuted event.
    ''' </summary>
    Public Property SmartHomeScheduler As New clSmartHomeScheduler

    ''' <summary>
    ''' Must run before any request, because it fills the keys, hosts and CurrentAssistant that the
    ''' provider functions read. A single Try covers every step, so a failure in an early step skips
    ''' the rest, including history loading and the scheduler handler.
    ''' </summary>
    Public Sub InitAssistantModule()
        Try

            GoogleAuthFile = readRegistryValue("System\Assistant", "GoogleAuthFile", "")
            ChatGPTApiKey = readRegistryValue("System\Assistant", "ChatGPTApiKey", "")
            GeminiApiKey = readRegistryValue("System\Assistant", "GeminiApiKey", "")
            ClaudeApiKey = readRegistryValue("System\Assistant", "ClaudeApiKey", "")
            OllamaServer = readRegistryValue("System\Assistant", "OllamaServer", "localhost")
            ' The provider hosts are settings too (scheme and host, e.g. "https://api.openai.com").
            chatGPTApiUrl = readRegistryValue("System\Assistant", "OpenAIServer", "https://api.openai.com") & "/v1/chat/completions"
            ' Each address is read again from its registry value, and the path is appended as
            ' plain text: a host value H becomes H & "/v1/engines". A stored host therefore must
            ' not end with a slash or contain a path of its own.
            chatGPTEngineUrl = readRegistryValue("System\Assistant", "OpenAIServer", "https://api.openai.com") & "/v1/engines"
            chatGPTModelsUrl = readRegistryValue("System\Assistant", "OpenAIServer", "https://api.openai.com") & "/v1/models"
            GeminiBaseUrl = readRegistryValue("System\Assistant", "GeminiServer", "https://generativelanguage.googleapis.com") & "/v1beta/models"
            ClaudeApiUrl = readRegistryValue("System\Assistant", "ClaudeServer", "https://api.anthropic.com") & "/v1/messages"
            ClaudeModelsUrl = readRegistryValue("System\Assistant", "ClaudeServer", "https://api.anthropic.com") & "/v1/models"

            ' The registry value is compared with the provider Name regardless of case. If nothing
            ' matches, CurrentAssistant is Nothing and every request answers with the "Unbekannte KI" text.
            CurrentAssistant = AssistantProviders.FirstOrDefault(Function(p) p.Name.Equals(readRegistryValue("System\Assistant", "Assistant", ""), StringComparison.OrdinalIgnoreCase))

            ' Set the file path for chat history storage
            ChatHistoryStorage = IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "ChatHistory.json")
            ' The history is loaded before the rules; both files are read from the user's
            ' Documents folder.
            LoadChatHistory()
            LoadSpeechAssiRules()

            SmartHomeSchedulerStorage = IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "SmartHomeScheduler.json")
            SmartHomeScheduler.LoadQueue()
            AddHandler SmartHomeScheduler.TaskExecuted, AddressOf SmartHomeScheduler_TaskExecuted

        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the history list only when the file exists; otherwise the empty list from
    ''' clChatHistory's constructor stays. If the file fails to read or parse, the current list
    ''' stays in place and the exception goes to storeException.
    ''' </summary>
    Public Sub LoadChatHistory()
        Try
            If File.Exists(ChatHistoryStorage) Then
                Dim json As String = File.ReadAllText(ChatHistoryStorage)
                ChatHistory.History = JsonConvert.DeserializeObject(Of List(Of clChatMessage))(json)
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the full history, indented, overwriting the file. Nothing trims the list, so the file
    ''' keeps every entry even though requests send only the last five.
    ''' </summary>
    Public Sub SaveChatHistory()
        Try
            Dim json As String = JsonConvert.SerializeObject(ChatHistory.History, Formatting.Indented)
            IO.File.WriteAllText(ChatHistoryStorage, json)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Reads SpeechAssiRules.json from Documents into modSpeechAnalyser.SpeechAssiRules; a missing
    ''' file leaves that list unchanged.
    ''' </summary>
    Public Sub LoadSpeechAssiRules()
        Try
            Dim SpeechAssiRulesStorage As String = IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "SpeechAssiRules.json")
            If IO.File.Exists(SpeechAssiRulesStorage) Then
                Dim json As String = IO.File.ReadAllText(SpeechAssiRulesStorage)
                modSpeechAnalyser.SpeechAssiRules = JsonConvert.DeserializeObject(Of List(Of clsSpeechAssiRule))(json)
            End If
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Counterpart of LoadSpeechAssiRules; it overwrites the same file with the current rule list.
    ''' </summary>
    Public Sub SaveSpeechAssiRules()
        Try
            Dim SpeechAssiRulesStorage As String = IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "SpeechAssiRules.json")
            Dim json As String = JsonConvert.SerializeObject(modSpeechAnalyser.SpeechAssiRules, Formatting.Indented)
            File.WriteAllText(SpeechAssiRulesStorage, json)
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    Private Sub SmartHomeScheduler_TaskExecuted(task As clSmartHomeAction, success As Boolean)
        Try
        Catch ex As Exception
            storeException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the German system prompt: the JSON schema the reply must follow, optionally the
    ''' serialized house state, the current date and time, and rules per category. The reply parsers
    ''' in this module deserialize any reply starting with "{" into clSmartHomeCommand, so this
    ''' schema and that class must stay in step. On any exception the method returns the empty
    ''' string, and the request goes out without instructions.
    ''' </summary>
    Private Function BuildSmartHomeInstructions(includeSmartHomeData As Boolean) As String
        Try
            Dim sb As New System.Text.StringBuilder

            ' === Schema-Anweisung ===
            sb.AppendLine("Du bist ein Parser für Smarthome-Kommandos.")
            sb.AppendLine("Antworte immer ausschließlich mit JSON im folgenden Schema:")
            sb.AppendLine()
            sb.AppendLine("{")
            ' Interpolated strings need doubled braces for a literal { or } and doubled quotes for
            ' a literal quote. Here the joined list becomes the allowed values of intent.
            sb.AppendLine($"  ""intent"": ""{String.Join(" | ", Instructions_Intent)}"",")   ' command | query | general
            sb.AppendLine($"  ""category"": ""{String.Join(" | ", Instructions_Category)}"",")
            sb.AppendLine($"  ""inquire"": ""bei möglichen Rückfragen 'True' oder 'False'"",")                    ' Rückfrage erforderlich (True/False)
            sb.AppendLine($"  ""location"": {{")

            sb.AppendLine($"    ""floor"": ""erkannte Etage oder none"",")     ' Etage des angefragten Objektes
            sb.AppendLine($"    ""room"": ""erkannter Raum oder none"",")     ' Raum des angefragten Objektes

            sb.AppendLine($"  }},")
            sb.AppendLine($"  ""music"": {{")
            sb.AppendLine($"    ""interpret"": ""frei definierbarer Wert oder 'none'"",")     ' erkannte Musik
            sb.AppendLine($"    ""title"": ""frei definierbarer Wert oder 'none'"",")
            sb.AppendLine($"    ""album"": ""frei definierbarer Wert oder 'none'"",")
            sb.AppendLine($"    ""genre"": ""frei definierbarer Wert oder 'none'""")
            sb.AppendLine($"  }},")
            sb.AppendLine($"  ""radio"": {{")
            sb.AppendLine($"    ""sender"": ""frei definierbarer Wert oder 'none'"",")     ' erkannter Sender
            sb.AppendLine($"    ""genre"": ""frei definierbarer Wert oder 'none'"",")
            sb.AppendLine($"    ""favorit"": ""true | false""")
            sb.AppendLine($"  }},")
            sb.AppendLine($"  ""reminder"": {{")
            sb.AppendLine($"    ""type"": ""alarm | reminder | timer | none"",")         ' Alarm / Erinnerung / Timer
            sb.AppendLine($"    ""datetime"": ""ISO-8601-Format: '2025-11-09T06:00:00' oder 'none'"",")       ' erkannte Uhrzeit
            sb.AppendLine($"    ""message"": Inhalt der Erinnerung (z. B. ""Du wolltest geweckt werden."")")            ' Text für Sprachausgabe oder Display
            sb.AppendLine($"    ""duration"": ""Anzahl Sekunden als Long oder 0""")    ' Timerdauer in Sekunden (für Timer)
            sb.AppendLine($"  }},")

            sb.AppendLine($"  ""action"": ""{String.Join(" | ", Instructions_Action)}"",")
            sb.AppendLine($"  ""target"": ""erkanntes Objekt oder none"",")
            sb.AppendLine($"  ""value"": ""frei definierbarer Wert oder 'none'"",")         ' z. B. Temperatur, Position, Lautstärke
            sb.AppendLine($"  ""response"": ""formuliere eine passende Antwort für den Nutzer""")
            sb.AppendLine($"  ""missinginfo"": ""true | false""")
            sb.AppendLine("}")

            ' The Ollama path calls this with False and skips the block; the Claude path always
            ' passes True.
            If includeSmartHomeData Then
                ' === SmartHome-Statusdaten optional einfügen ===
                sb.AppendLine()
                sb.AppendLine("=== SmartHome-Statusdaten ===")
                sb.AppendLine("Hinweis: Die folgenden Daten enthalten Leistungs-, Energie- und Kosteninformationen im Objekt ""power"".")
                ' getSmartHomeState is serialized fresh on every call, so each request carries the
                ' state at send time.
                sb.AppendLine(JsonConvert.SerializeObject(getSmartHomeState(), Formatting.Indented))
                sb.AppendLine("=============================")
            End If

            ' == Current date and time
            sb.AppendLine()
            ' The reminder rules ask for an ISO date and time, so the prompt carries today's date
            ' for resolving relative phrases. Format uses the current culture for the month name.
            sb.AppendLine($"Datum: {Format(Now, "d.MMMM yyyy")}")
            sb.AppendLine($"Zeit: {Format(Now, "HH:mm")}")

            ' === Regelwerk ===
            sb.AppendLine()
            sb.AppendLine("Regeln:")
            sb.AppendLine("- Alle Felder aus dem obigen Schema MÜSSEN IMMER im JSON enthalten sein, auch wenn ihr Wert ""none"" ist.")
            sb.AppendLine("- Wenn intent = ""command"" oder ""query"", erkenne die Smarthome-Aktion oder Frage und formuliere im Feld ""response"" eine passende Antwort.")
            sb.AppendLine("- Verwende IMMER die oben angegebenen SmartHome-Statusdaten, um Fragen nach dem Zustand (z. B. Licht, Fenster, Temperatur, Heizung, Energie, Kosten) korrekt zu beantworten.")
            sb.AppendLine("- Wenn Zahlen im response vorkommen: Verwende das Komma (,) als Dezimaltrennzeichen, nicht den Punkt (.).")
            sb.AppendLine("- Verwende IMMER das Feld ""response"" für natürliche Antworten.")

            sb.AppendLine("- Wenn die Anfrage sich auf Energie, Strom, Leistung, Watt oder Kosten bezieht:")
            sb.AppendLine("  - intent = ""query""")
            sb.AppendLine("  - category = ""power""")
            sb.AppendLine("  - Lies die Daten aus dem Abschnitt ""power"" der SmartHome-Statusdaten:")
            sb.AppendLine("      - ""current_power"" → aktuelle Leistung in Watt")
            sb.AppendLine("      - ""energy.consumption_day"" und ""energy.cost_day"" → heutiger Energieverbrauch und Kosten")
            sb.AppendLine("      - ""energy.consumption_week"" und ""energy.cost_week"" → Wochenverbrauch und Kosten")
            sb.AppendLine("      - ""units"" enthält die zugehörigen Einheiten")
            sb.AppendLine("  - Fasse die Informationen zu einer klaren Antwort zusammen, z. B.:")
            sb.AppendLine("      - ""Der aktuelle Verbrauch liegt bei 0 Watt.""")
            sb.AppendLine("      - ""Heute wurden 26 kWh verbraucht, das entspricht 4,80 Euro.""")
            sb.AppendLine("      - ""In dieser Woche waren es 155 kWh für etwa 30 Euro.""")
            sb.AppendLine("  - Wenn nur allgemein nach Energie gefragt wird, gib Tages- und Wochenwerte gemeinsam aus.")
            sb.AppendLine("  - Wenn keine Werte vorhanden sind, setze das Feld ""missinginfo"" auf ""True""")

            sb.AppendLine("- Wenn die Anfrage sich auf Status von Haus oder Lucy bezieht:")
            sb.AppendLine("  - intent = ""query""")
            sb.AppendLine("  - category = ""system""")
            sb.AppendLine("  - target = ""smarthome""")
            sb.AppendLine("  - response = kurze Zusammenfassung von Lichter, Fenster, Energie und Kosten.")

            sb.AppendLine("- Wenn die Anfrage sich auf das Wetter bezieht:")
            sb.AppendLine("  - intent = ""query""")
            sb.AppendLine("  - category = ""weather""")

            sb.AppendLine("- Wenn die Anfrage sich auf Systemaktionen bezieht (z. B. Neustart, Konfiguration, Status, Update, Lautstärke usw.):")
            sb.AppendLine("  - intent = ""command""")
            sb.AppendLine("  - category = ""system""")
            sb.AppendLine("  - action = entsprechende Systemaktion (""restart"", ""update"", ""status"", ""volume"", etc.)")
            sb.AppendLine("  - target = entsprechendes Objekt (""Spracherkennung"", ""Smarthome"", etc.)")
            sb.AppendLine("  - response = kurze Zusammenfassung des erkannten Objekts.")

            sb.AppendLine("- Wenn category = ""music"":")
            sb.AppendLine("  - music.interpret = der Interpret")
            sb.AppendLine("  - music.title = der Songtitel")
            sb.AppendLine("  - music.genre = das Song-Genre")
            sb.AppendLine("  - music.album = das Album")

            sb.AppendLine("- Wenn category = ""radio"":")
            sb.AppendLine("  - radio.sender = Name des Radiosenders")
            sb.AppendLine("  - radio.genre = Genre des Senders")
            sb.AppendLine("  - radio.favorit = ""True"" falls Favoritensender")

            sb.AppendLine("- Wenn category = ""reminder"":")
            sb.AppendLine("  - intent = ""command""")
            sb.AppendLine("  - action = ""set""")
            sb.AppendLine("  - target = reminder.type (""alarm"" | ""reminder"" | ""timer"")")
            sb.AppendLine("  - reminder.time = erkannte Zeitangabe (z. B. ""morgen 06:00"")")
            sb.AppendLine("  - reminder.datetime = Datum und Uhrzeit im ISO-8601-Format (z. B. ""2025-11-09T06:00:00"")")
            sb.AppendLine("  - reminder.message = Inhalt der Erinnerung (z. B. ""Du musst heute Pflanzen gießen"")")
            sb.AppendLine("  - reminder.duration = bei Timer Dauer in Sekunden als Ganzzahl (z. B. 600 für 10 Minuten)")
            sb.AppendLine("  - response = kurze Bestätigung, z. B. ""Ich erinnere dich morgen daran, die Pflanzen zu gießen.""")
            sb.AppendLine("  - Wenn keine gültige Zeit erkannt wird, setze missinginfo = ""True""")

            ' === General ===
            sb.AppendLine("- Wenn intent = ""general"":")
            sb.AppendLine("  - category = ""general""")
            sb.AppendLine("  - location = { ""floor"": ""none"", ""room"": ""none"" }")
            sb.AppendLine("  - action = ""none""")
            sb.AppendLine("  - target = ""none""")
            sb.AppendLine("  - value = ""none""")
            sb.AppendLine("  - music = { ""interpret"": ""none"", ""title"": ""none"", ""album"": ""none"", ""genre"": ""none"" }")
            sb.AppendLine("  - radio = { ""sender"": ""none"", ""genre"": ""none"", ""favorit"": ""false"" }")
            sb.AppendLine("  - reminder = { ""type"": ""none"", ""time"": ""none"", ""date"": ""none"", ""message"": ""none"", ""duration"": ""none"" }")
            sb.AppendLine("  - response = direkte, hilfreiche Antwort auf die Nutzerfrage (z. B. Wissen, Fakten, Erklärungen, Wetter).")
            sb.AppendLine("  - Erwähne NICHT das Smarthome.")
            sb.AppendLine("  - Wenn die Frage nicht eindeutig beantwortbar ist, setze das Feld ""missinginfo"" auf ""True""")
            sb.AppendLine()


            Return sb.ToString
        Catch ex As Exception
            storeException(ex)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Top object of the state sent in the prompt: three floors plus power totals. If building
    ''' fails, an empty clSmartHomeState is returned, so the serializer still gets an object.
    ''' </summary>
    Function getSmartHomeState() As clSmartHomeState
        Try
            Return New clSmartHomeState With {
                        .floors = getEtageStatusObject(),
                        .power = getPowerStatusObject()
                    }
        Catch ex As Exception
            storeException(ex)
        End Try
        Return New clSmartHomeState
    End Function

    ''' <summary>
    ''' Floors are fixed to OG, EG and UG in that order, and each gets the RaumPar rooms whose Etage
    ''' matches. On failure the method returns Nothing, which the prompt shows as null for floors.
    ''' </summary>
    Private Function getEtageStatusObject() As List(Of clSmartHomeFloor)
        Try
            Return {
                        New clSmartHomeFloor With {
                            .name = "OG",
                            .rooms = getRaumStatusObject(eEtage.OG)
                        },
                        New clSmartHomeFloor With {
                            .name = "EG",
                            .rooms = getRaumStatusObject(eEtage.EG)
                        },
                        New clSmartHomeFloor With {
                            .name = "UG",
                            .rooms = getRaumStatusObject(eEtage.UG)
                        }
                    }.ToList
        Catch ex As Exception
            storeException(ex)
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' Rooms of one floor. aliasName is the first nickname, or the room name if there is none.
    ''' heating is "On" or "Off", or "NoHeating" for a room without heating. temperatur is the
    ''' reading as text, or "None" without a sensor. Lights and windows are matched to the room by
    ''' name.
    ''' </summary>
    Private Function getRaumStatusObject(etage As eEtage) As List(Of clSmartHomeRoom)
        Try
            Return (From room In RaumPar.Where(Function(room) room.Etage = etage)
                    Select New clSmartHomeRoom With {
                            .name = room.Name,
                            .aliasName = If(room.Nicknames.FirstOrDefault, room.Name),
                            .lights = getLichtStatusObject(room.Name),
                            .windows = getFensterStatusObject(room.Name),
                            .heating = If(room.hatHeizung, If(room.HeatingIsOn, "On", "Off"), "NoHeating"),
                            .temperatur = If(room.hasTempSensor, room.RaumTemp.ToString, "None")
                        }).ToList
        Catch ex As Exception
            storeException(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Lights are matched by a Raum text equal to the room name. Each is named by its first
    ''' nickname or, failing that, its own name.
    ''' </summary>
    Private Function getLichtStatusObject(room As String) As List(Of clSmartHomeLight)
        Try
            Return (From light In LichtPar.Where(Function(light) light.Raum = room)
                    Select New clSmartHomeLight With {
                            .name = If(light.NickNames.FirstOrDefault, light.Name),
                            .state = light.OnOff
                        }
                    ).ToList
        Catch ex As Exception
            storeException(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' cover is the current position for motorised windows and 0 otherwise, so 0 does not
    ''' distinguish a closed cover from a window without a motor.
    ''' </summary>
    Private Function getFensterStatusObject(room As String) As List(Of clSmartHomeWindow)
        Try
            Return (From f In FensterPar.Where(Function(f) f.Raum = room)
                    Select New clSmartHomeWindow With {
                            .name = If(f.NickNames.FirstOrDefault, f.Name),
                            .closed = f.Closed,
                            .cover = If(f.hasMotor, f.CurPos, 0)
                        }
                    ).ToList
        Catch ex As Exception
            storeException(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Day and week totals add the counters of every room and every light. Current power is the
    ''' first item of what getSensorPower returns for "*". For example, rooms totalling 20 kWh today
    ''' and lights totalling 6 kWh give powerSumDay 26. The sums are held as Single.
    ''' </summary>
    Private Function getPowerStatusObject() As clSmartHomePower
        Try
            Dim currentPower = getSensorPower("*")
            Dim powerSumDay As Single = RaumPar.Sum(Function(r) r.Power.CounterDay) + LichtPar.Sum(Function(l) l.Power.CounterDay)
            Dim costSumDay As Single = RaumPar.Sum(Function(r) r.Power.CostDay) + LichtPar.Sum(Function(l) l.Power.CostDay)
            Dim powerSumWeek As Single = RaumPar.Sum(Function(r) r.Power.CounterWeek) + LichtPar.Sum(Function(l) l.Power.CounterWeek)
            Dim costSumWeek As Single = RaumPar.Sum(Function(r) r.Power.CostWeek) + LichtPar.Sum(Function(l) l.Power.CostWeek)


            Return New clSmartHomePower() With {
                            .currentPower = currentPower.Item1,
                            .powerSumDay = powerSumDay,
                            .costSumDay = costSumDay,
                            .powerSumWeek = powerSumWeek,
                            .costSumWeek = costSumWeek
            }
        Catch ex As Exception
            storeException(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Entry point for a request: it asks the selected provider and, if the answer failed, checks
    ''' the provider's key to choose the message. With a valid key, the status code is mapped to a
    ''' German text that replaces the provider's own error text; with an invalid key, the key
    ''' message is used instead. Each provider function starts StatusCode at 500, so a failure
    ''' before any HTTP response ends in the 500 text.
    ''' </summary>
    Public Async Function askAssistantWithHistoryAsync(history As clChatHistory) As Task(Of clSmartHomeCommand)
        Try
            Dim answer As New clSmartHomeCommand

            If CurrentAssistant IsNot Nothing Then
                answer = Await CurrentAssistant.GetAssistantResponseAsync(history)
            Else
                ' Reached only when CurrentAssistant is Nothing, so the key check below is skipped
                ' and this text stays.
                answer = New clSmartHomeCommand With {.response = $"Unbekannte KI: {CurrentAssistant?.Name}", .success = False}
            End If

            If Not answer.success Then

                If CurrentAssistant IsNot Nothing Then
                    Dim valid As Boolean = Await CurrentAssistant.ValidateApiKeyAsync()
                    If valid Then

                        ' Example: a rate-limited request comes back with 429; if the key check
                        ' succeeds, the reply text becomes the limit message.
                        Select Case answer.StatusCode
                            Case 429
                                answer.response = "Die Anfrage wurde abgelehnt, da das Anfrage-Limit überschritten wurde. Warte einen Moment und versuche es erneut oder wechsle zu einer anderen KI"
                            Case 500
                                answer.response = "Tut mir Leid, es ist ein Problem aufgetreten. Versuche es später noch einmal. Wenn das Problem dann immer noch besteht, lösche den Chatverlauf."
                            ' 200 means the HTTP call succeeded but the answer still reports
                            ' failure, for example when the deserialized reply carries success
                            ' False.
                            Case 200
                                answer.response = "Tut mir Leid, ein interner Fehler ist aufgetreten."
                            Case Else
                                answer.response = $"Tut mir Leid, ich konnte deine Anfrage nicht verarbeiten. Fehlercode {CInt(answer.StatusCode)}"
                        End Select

                    Else
                        answer.response = "Der API Schlüssel ist ungültig!"
                    End If
                End If
            End If


            Return answer


        Catch ex As Exception
            storeException(ex)
            Return New clSmartHomeCommand With {.response = ex.Message}
        End Try
    End Function


#Region "ChatGPT"
    ''' <summary>
    ''' Sends the messages with the key as a bearer token, the json_object response format and
    ''' temperature 0.3. A blank model is first replaced by the first id from getChatGPTModelsAsync;
    ''' if that list is Nothing or empty, the model stays blank. A reply starting with "{" is
    ''' deserialized into the command, and any other text becomes a successful command carrying that
    ''' text. A non-success code throws, and the catch returns success False with the last status
    ''' seen.
    ''' </summary>
    Public Async Function getChatGPT_AssistantAsync(messages As List(Of Object)) As Task(Of clSmartHomeCommand)
        ' Stays 500 until a response arrives; askAssistantWithHistoryAsync maps that value to its
        ' generic retry message.
        Dim StatusCode As HttpStatusCode = HttpStatusCode.InternalServerError
        Try

            ' Initialize HTTP Client
            Using client As New HttpClient()

                client.DefaultRequestHeaders.Authorization = New System.Net.Http.Headers.AuthenticationHeaderValue("Bearer", ChatGPTApiKey)

                If m_chatGPT_Model = "" Then
                    Dim models = Await getChatGPTModelsAsync()
                    If models IsNot Nothing AndAlso models.Count > 0 Then m_chatGPT_Model = models.First
                End If

                ' Create request content
                Dim requestContentObj = New With {
                    .model = m_chatGPT_Model,
                    .response_format = New With {.type = "json_object"},
                    .messages = messages,
                    .temperature = 0.3
                }

                ' Convert request content to JSON
                Dim requestContent = JsonConvert.SerializeObject(requestContentObj)
                Dim request = New StringContent(requestContent, Encoding.UTF8, "application/json")

                ' Send request to ChatGPT API
                Dim response = Await client.PostAsync(chatGPTApiUrl, request)

                If response IsNot Nothing Then StatusCode = response.StatusCode

                ' Check response status code
                If response.IsSuccessStatusCode Then
                    Dim responseContent = Await response.Content.ReadAsStringAsync()
                    Dim completionResponse = JsonConvert.DeserializeObject(Of clGPTCompletionResponse)(responseContent)

                    ' Überprüfen der ersten Antwort (Choices)
                    Dim resp As String = completionResponse.choices(0).message.content

                    ' Only a leading "{" counts as JSON; a reply with leading whitespace or a code
                    ' fence is passed through as plain text.
                    If resp.StartsWith("{") Then
                        Dim AnswerObj As clSmartHomeCommand = JsonConvert.DeserializeObject(Of clSmartHomeCommand)(resp)
                        AnswerObj.StatusCode = StatusCode
                        Return AnswerObj
                    Else
                        Dim AnswerObj = New clSmartHomeCommand
                        AnswerObj.response = resp
                        AnswerObj.success = True
                        AnswerObj.StatusCode = StatusCode
                        Return AnswerObj
                    End If

                Else
                    Dim responseContent = Await response.Content.ReadAsStringAsync()
                    Throw New Exception($"API Error: {responseContent}")
                End If
            End Using
        Catch ex As Exception
            storeException(ex)
            Dim AnswerObj = New clSmartHomeCommand
            AnswerObj.response = String.Format("Unbekannter Fehler. {0}", ex.Message)
            AnswerObj.success = False
            AnswerObj.StatusCode = StatusCode
            Return AnswerObj
        End Try
    End Function

    ''' <summary>
    ''' Checks the key with a GET on the engines address. Any success code counts as valid, and any
    ''' exception counts as invalid.
    ''' </summary>
    Public Async Function ValidateGPTApiKeyAsync() As Task(Of Boolean)
        Try
            Using client As New HttpClient
                client.DefaultRequestHeaders.Add("Authorization", "Bearer " & ChatGPTApiKey)
                client.DefaultRequestHeaders.Add("OpenAI-Beta", "assistants=v2")
                Dim response = Await client.GetAsync(chatGPTEngineUrl)
                Return response.IsSuccessStatusCode
            End Using
        Catch ex As Exception
            storeException(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Keeps only ids owned by "openai", sorted by id, so the fallback in getChatGPT_AssistantAsync
    ''' picks the alphabetically first one. On any failure it returns Nothing, which that caller
    ''' checks for.
    ''' </summary>
    Private Async Function getChatGPTModelsAsync() As Task(Of List(Of String))
        Try

            Using client As New HttpClient
                client.DefaultRequestHeaders.Add("Authorization", "Bearer " & ChatGPTApiKey)
                client.DefaultRequestHeaders.Add("OpenAI-Beta", "assistants=v2")
                Dim response = Await client.GetAsync(chatGPTModelsUrl)

                If response.IsSuccessStatusCode = True Then
                    Dim resp = Await response.Content.ReadAsStringAsync()
                    Dim modelsResponse As clGPTModelsResponse = JsonConvert.DeserializeObject(Of clGPTModelsResponse)(resp)

                    Dim models = (From m In modelsResponse.data
                                  Where (m.owned_by = "openai")
                                  Order By m.id
                                  Select m.id).ToList()
                    Return models

                Else
                    Dim responseContent = Await response.Content.ReadAsStringAsync()
                    Throw New Exception($"API error: {responseContent}")
                End If
            End Using

        Catch ex As Exception
            storeException(ex)
        End Try
        Return Nothing
    End Function

#End Region

#Region "Gemini"

    ''' <summary>
    ''' Posts the messages as contents to the generateContent address of the chosen model, with the
    ''' key in the query string. A blank model name uses a fixed default in the URL without storing
    ''' it. The text of the first part of the first candidate loses one code fence and is then
    ''' parsed as for the other services. Errors are sorted by exception type into German messages,
    ''' all with success False and the last status code.
    ''' </summary>
    Public Async Function getGemini_AssistantAsync(messages As List(Of Object)) As Task(Of clSmartHomeCommand)
        Dim StatusCode As HttpStatusCode = HttpStatusCode.InternalServerError
        Try
            Using client = New HttpClient()
                Dim url = $"{GeminiBaseUrl}/{If(String.IsNullOrWhiteSpace(m_Gemini_Model), "gemini-2.0-flash", m_Gemini_Model)}:generateContent?key={GeminiApiKey}"
                Dim requestBody As Object = New With {
                    .contents = messages
                }
                Dim requestJson As String = JsonConvert.SerializeObject(requestBody)

                Dim content = New StringContent(requestJson, Encoding.UTF8, "application/json")
                Dim response = Await client.PostAsync(url, content)

                If response IsNot Nothing Then StatusCode = response.StatusCode

                ' Throws HttpRequestException for a non-success code, which the first catch turns
                ' into a message; StatusCode is already set by then.
                response.EnsureSuccessStatusCode()
                Dim responseBody = Await response.Content.ReadAsStringAsync
                Dim jsonObject As JObject = JObject.Parse(responseBody)

                If jsonObject("candidates") IsNot Nothing AndAlso jsonObject("candidates").Count > 0 Then
                    ' If content or parts is missing, the indexing here throws and the general
                    ' catch handles it.
                    Dim resp = jsonObject("candidates")(0)("content")("parts")(0)("text").ToString()

                    ' Remove Markdown code block delimiters
                    resp = Replace(resp, "```json" & vbLf, "", 1, 1)
                    ' Replace with start 1 and count 1 removes only the first match. Example:
                    ' "```json", LF, "{...}", LF, "```" loses the opening fence in the first call
                    ' and the closing fence in this one, leaving "{...}" and a line feed. A fence
                    ' written with CR LF keeps its "json" word, so the reply then does not start
                    ' with "{".
                    resp = Replace(resp, "```", "", 1, 1)

                    Dim deserialized As clSmartHomeCommand

                    If resp.StartsWith("{") Then
                        deserialized = JsonConvert.DeserializeObject(Of clSmartHomeCommand)(resp)
                        deserialized.StatusCode = StatusCode
                        Return deserialized
                    Else
                        deserialized = New clSmartHomeCommand
                        deserialized.response = resp
                        deserialized.success = True
                        deserialized.StatusCode = StatusCode
                        Return deserialized
                    End If
                Else
                    Dim deserialized As New clSmartHomeCommand
                    deserialized.response = "Keine Antwort von Gemini erhalten."
                    deserialized.success = False
                    deserialized.StatusCode = StatusCode
                    Return deserialized
                End If
            End Using
        Catch ex As HttpRequestException
            Dim deserialized As New clSmartHomeCommand
            deserialized.response = $"Fehler bei der HTTP-Anfrage: {ex.Message}"
            deserialized.success = False
            deserialized.StatusCode = StatusCode
            Return deserialized
        Catch ex As JsonSerializationException
            ' JObject.Parse raises JsonReaderException, which is not a JsonSerializationException,
            ' so an unparsable body reaches the general catch below. This branch covers failures
            ' while mapping the reply onto clSmartHomeCommand.
            Dim deserialized As New clSmartHomeCommand
            deserialized.response = $"Fehler beim Parsen der JSON-Antwort: {ex.Message}"
            deserialized.success = False
            deserialized.StatusCode = StatusCode
            Return deserialized
        Catch ex As Exception
            Dim deserialized As New clSmartHomeCommand
            deserialized.response = $"Ein unerwarteter Fehler ist aufgetreten: {ex.Message}"
            deserialized.success = False
            deserialized.StatusCode = StatusCode
            Return deserialized
        End Try
    End Function


    ''' <summary>
    ''' Lists model names from the models address with the "models/" prefix removed, so "models/abc"
    ''' becomes "abc". Failures do not throw: the error text is appended to the list as an entry, so
    ''' callers cannot tell it from a model name by type alone.
    ''' </summary>
    Private Async Function getGeminiModelsAsync() As Task(Of List(Of String))
        Dim models As New List(Of String)
        Try
            Using client = New HttpClient()
                Dim url = $"{GeminiBaseUrl}?key={GeminiApiKey}"
                Dim response = Await client.GetAsync(url)
                response.EnsureSuccessStatusCode()
                Dim responseBody = Await response.Content.ReadAsStringAsync
                Dim jsonObject As JObject = JObject.Parse(responseBody)

                If jsonObject("models") IsNot Nothing Then
                    For Each model In jsonObject("models")
                        Dim modelName As String = model("name").ToString().Replace("models/", "")
                        models.Add(modelName) ' Remove "models/" prefix
                    Next
                Else
                    models.Add("Keine Modelle im JSON-Response gefunden.")
                End If
            End Using
        Catch ex As HttpRequestException
            models.Add($"Fehler bei der HTTP-Anfrage zum Abrufen der Modelle: {ex.Message}")
        Catch ex As JsonSerializationException
            models.Add($"Fehler beim Parsen der JSON-Antwort für Modelle: {ex.Message}")
        Catch ex As Exception
            models.Add($"Ein unerwarteter Fehler ist aufgetreten beim Abrufen der Modelle: {ex.Message}")
        End Try
        Return models
    End Function

    ''' <summary>
    ''' A blank key or the placeholder text fails without any request. Otherwise the key counts as
    ''' valid only if the model list answers with a success code and contains "models".
    ''' </summary>
    Public Async Function ValidateGeminiApiKeyAsync() As Task(Of Boolean)
        ' Überprüfen, ob der API Key leer ist oder den Platzhalter enthält
        If String.IsNullOrWhiteSpace(GeminiApiKey) OrElse GeminiApiKey = "YOUR_GEMINI_API_KEY" Then
            Return False
        End If

        Try
            Using client = New HttpClient()
                ' Endpunkt, der einfachste Endpunkt zum Testen der Authentifizierung, um die Modelle abzurufen.
                Dim url = $"{GeminiBaseUrl}?key={GeminiApiKey}"
                Dim response = Await client.GetAsync(url)
                If response.IsSuccessStatusCode Then
                    Dim responseBody = Await response.Content.ReadAsStringAsync()
                    Dim jsonObject As JObject = JObject.Parse(responseBody)
                    ' Nur überprüfen, ob "models" im Response enthalten ist.
                    If jsonObject("models") IsNot Nothing Then
                        Return True
                    End If
                End If
            End Using
        Catch ex As Exception
            storeException(ex)
        End Try
        Return False
    End Function


#End Region

#Region "Claude"

    ''' <summary>
    ''' Sends the messages with the key header and the version header, the full instructions with
    ''' house state as system text, a limit of 4096 output tokens and temperature 0.3. A blank model
    ''' is replaced by the first id from getClaudeModelsAsync and stored. Only a first content item
    ''' of type text is used, and one code fence is stripped as for Gemini. On a non-success code,
    ''' the service's error.message, or else the status and body, becomes the response.
    ''' </summary>
    Public Async Function getClaude_AssistantAsync(messages As List(Of Object)) As Task(Of clSmartHomeCommand)

        Dim StatusCode As HttpStatusCode = HttpStatusCode.InternalServerError

        Try
            Using client As New HttpClient()

                client.DefaultRequestHeaders.Add("x-api-key", ClaudeApiKey)
                client.DefaultRequestHeaders.Add("anthropic-version", "2023-06-01")

                ' 1. Modell abrufen / fallback
                If m_Claude_Model = "" Then
                    Dim models = Await getClaudeModelsAsync()
                    If models IsNot Nothing AndAlso models.Count > 0 Then m_Claude_Model = models.First
                End If

                ' 2. Create request object
                Dim requestContent = New With {
                    .model = m_Claude_Model,
                    .system = BuildSmartHomeInstructions(True),
                    .max_tokens = 4096,
                    .messages = messages,
                    .temperature = 0.3
                }

                ' 3. Serialize and send
                Dim jsonRequest = JsonConvert.SerializeObject(requestContent)
                Dim request = New StringContent(jsonRequest, Encoding.UTF8, "application/json")
                Dim response = Await client.PostAsync(ClaudeApiUrl, request)

                If response IsNot Nothing Then StatusCode = response.StatusCode

                ' Parse response
                Dim responseContent = Await response.Content.ReadAsStringAsync
                ' The body was read before this check, so both branches can use it.
                If response.IsSuccessStatusCode Then
                    Dim completionResponse = JsonConvert.DeserializeObject(Of clClaudeCompletionResponse)(responseContent)

                    ' Extract text content from the response
                    Dim TextContent As String = ""

                    If completionResponse.content IsNot Nothing AndAlso
                            completionResponse.content.Count > 0 AndAlso
                            completionResponse.content(0).type = "text" Then
                        TextContent = completionResponse.content(0).text

                        ' Remove Markdown code block delimiters
                        TextContent = Replace(TextContent, "```json" & vbLf, "", 1, 1)
                        TextContent = Replace(TextContent, "```", "", 1, 1)
                    End If

                    ' If no text item came back, TextContent stays empty, fails the "{" test and
                    ' is returned as an empty response.
                    If TextContent.StartsWith("{") Then
                        Dim AnswerObj As clSmartHomeCommand = JsonConvert.DeserializeObject(Of clSmartHomeCommand)(TextContent)
                        AnswerObj.StatusCode = StatusCode
                        Return AnswerObj
                    Else
                        Dim AnswerObj = New clSmartHomeCommand
                        AnswerObj.response = TextContent
                        AnswerObj.success = True
                        AnswerObj.StatusCode = StatusCode
                        Return AnswerObj
                    End If

                Else
                    ' Error handling
                    Dim errorMessage As String = JObject.Parse(responseContent).SelectToken("error.message")?.ToString()
                    If String.IsNullOrEmpty(errorMessage) Then
                        errorMessage = $"Claude API Error: {response.StatusCode} - {responseContent}"
                    End If
                    ' Return error message
                    Dim AnswerObj = New clSmartHomeCommand
                    AnswerObj.response = errorMessage
                    AnswerObj.success = True
                    AnswerObj.StatusCode = StatusCode
                    Return AnswerObj
                End If
            End Using
        Catch ex As HttpRequestException
            Dim deserialized As New clSmartHomeCommand
            deserialized.response = $"Fehler bei der HTTP-Anfrage: {ex.Message}"
            deserialized.success = False
            deserialized.StatusCode = StatusCode
            Return deserialized
        Catch ex As JsonSerializationException
            Dim deserialized As New clSmartHomeCommand
            deserialized.response = $"Fehler beim Parsen der JSON-Antwort: {ex.Message}"
            deserialized.success = False
            deserialized.StatusCode = StatusCode
            Return deserialized
        Catch ex As Exception
            Dim deserialized As New clSmartHomeCommand
            deserialized.response = $"Ein unerwarteter Fehler ist aufgetreten: {ex.Message}"
            deserialized.success = False
            deserialized.StatusCode = StatusCode
            Return deserialized
        End Try
    End Function

    ''' <summary>
    ''' Returns the model ids in the order the service gives them. On any failure, including a
    ''' non-success code that is thrown and caught here, the exception is stored and an empty list
    ''' is returned.
    ''' </summary>
    Public Async Function getClaudeModelsAsync() As Task(Of List(Of String))
        Dim models As New List(Of String)
        Try

            Using client As New HttpClient()
                client.DefaultRequestHeaders.Add("x-api-key", ClaudeApiKey)
                client.DefaultRequestHeaders.Add("anthropic-version", "2023-06-01")
                client.DefaultRequestHeaders.Add("Accept", "application/json")

                Dim response = Await client.GetAsync(ClaudeModelsUrl)

                If response.IsSuccessStatusCode Then
                    Dim responseContent = Await response.Content.ReadAsStringAsync()
                    Dim modelListResponse = JsonConvert.DeserializeObject(Of clClaudeModelListResponse)(responseContent)

                    If modelListResponse.Models IsNot Nothing AndAlso modelListResponse.Models.Count > 0 Then
                        models = modelListResponse.Models.Select(Function(m) m.id).ToList()
                    End If
                Else
                    Dim responseContent = Await response.Content.ReadAsStringAsync()
                    Throw New Exception($"Claude API Error beim Abrufen der Modelle: {response.StatusCode} - {responseContent}")
                End If
            End Using
            Return models
        Catch ex As Exception
            storeException(ex)
            Return New List(Of String)
        End Try
    End Function

    ''' <summary>
    ''' A key counts as valid when at least one model id comes back; getClaudeModelsAsync returns an
    ''' empty list on failure rather than throwing.
    ''' </summary>
    Public Async Function ValidateClaudeApiKeyAsync() As Task(Of Boolean)
        Try

            ' Versuche die Modelle abzurufen. Der Ausfall bedeutet meistens, dass der API Key nicht gültig ist
            Dim models = Await getClaudeModelsAsync()
            Return models.Count <> 0

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Holt eine KI-Antwort von Ollama basierend auf dem übergebenen Chat-Verlauf.
    ''' </summary>
    Public Async Function getOllama_AssistantAsync(messages As List(Of Object)) As Task(Of clSmartHomeCommand)

        Dim StatusCode As HttpStatusCode = HttpStatusCode.InternalServerError
        ' The address is built at call time from OllamaServer and the port, so a changed server
        ' takes effect on the next request.
        Dim apiUrl As String = $"http://{OllamaServer}:{OllamaPort}/api/chat"

        Try
            ' The model is picked before the client is created. The first name from /api/tags is
            ' stored, or the model stays blank if the server lists none or cannot be reached.
            If String.IsNullOrWhiteSpace(m_OllamaModel) Then
                Dim models = Await getOllamaModelsAsync()
                If models IsNot Nothing AndAlso models.Count > 0 Then m_OllamaModel = models.First
            End If

            ' Initialize HTTP Client
            Using client As New HttpClient()

                ' Requests a single non-streamed JSON reply. Temperature 0, top_k 1 and top_p 0.1
                ' make decoding close to greedy. num_predict caps the reply at 512 tokens, num_ctx
                ' sets a 1024-token context, and keep_alive keeps the model loaded for an hour
                ' after the call.
                Dim requestContentObj = New With {
                            .model = m_OllamaModel,
                            .messages = messages,
                            .stream = False,
                            .format = "json",
                            .keep_alive = "1h",
                            .options = New With {
                                .temperature = 0,       ' Niedrige Temperatur für präzise Antworten
                                .num_predict = 512,     ' Anzahl der zu generierenden Tokens begrenzen
                                .num_ctx = 1024,        ' Context window
                                .top_k = 1,
                                .top_p = 0.1
                                }
                            }

                Dim requestContent = JsonConvert.SerializeObject(requestContentObj)
                Dim request = New StringContent(requestContent, Encoding.UTF8, "application/json")

                ' Send request to ollama API
                Dim response = Await client.PostAsync(apiUrl, request)

                If response IsNot Nothing Then StatusCode = response.StatusCode

                ' Überprüfe Statuscode
                If response.IsSuccessStatusCode = True Then
                    Dim resp = Await response.Content.ReadAsStringAsync()
                    Dim completionResponse = JsonConvert.DeserializeObject(Of clOllamaCompletionResponse)(resp)

                    ' Extrahiere die Antwort
                    Dim respContent As String = completionResponse.message.content

                    If respContent.StartsWith("{") Then
                        Dim command = JsonConvert.DeserializeObject(Of clSmartHomeCommand)(respContent)
                        ' A non-blank result field in the reply overrides response, so text the
                        ' model returns under either field name ends up in response.
                        If Not String.IsNullOrWhiteSpace(command.result) Then command.response = command.result
                        command.StatusCode = StatusCode
                        Return command
                    Else
                        Dim command As New clSmartHomeCommand
                        command.response = respContent
                        command.success = True
                        command.StatusCode = StatusCode
                        Return command
                    End If

                Else
                    ' Handle error response
                    Dim errorMessage As String = Await response.Content.ReadAsStringAsync()
                    Throw New Exception($"Ollama API Error: {response.StatusCode} - {errorMessage}")
                End If
            End Using

        Catch ex As Exception
            storeException(ex)
            Dim command As New clSmartHomeCommand
            command.response = $"Ein unerwarteter Fehler ist aufgetreten: {ex.Message}"
            command.success = False
            command.StatusCode = StatusCode
            Return command
        End Try

    End Function


    ''' <summary>
    ''' Listet verfügbare Ollama-Modelle.
    ''' </summary>
    Public Async Function getOllamaModelsAsync() As Task(Of List(Of String))
        ' Reads /api/tags and collects each model's name. On any failure the exception is stored
        ' and the names gathered so far are returned, which is an empty list if the failure came
        ' before the loop.
        Dim models As New List(Of String)
        Try

            Using client As New HttpClient()
                Dim responseString As String = Await client.GetStringAsync($"http://{OllamaServer}:{OllamaPort}/api/tags")
                Dim modelList As clOllamaModelListResponse = JsonConvert.DeserializeObject(Of clOllamaModelListResponse)(responseString)

                ' Modelle durchlaufen und zur Liste `models` hinzufügen
                For Each model As clOllamaModel In modelList.models
                    models.Add(model.name)
                Next

            End Using
        Catch ex As Exception
            storeException(ex)
        End Try
        Return models
    End Function

    ''' <summary>
    ''' Validiert, ob Ollama erreichbar ist (z. B. durch einen einfachen GET-Request).
    ''' </summary>
    Public Async Function ValidateOllamaApiKeyAsync() As Task(Of Boolean)
        ' Only checks that /api/tags answers with a success code; the inner Try catches connection
        ' errors and returns False.
        Try

            Using client As New HttpClient()
                Try
                    Dim response = Await client.GetAsync($"http://{OllamaServer}:{OllamaPort}/api/tags")
                    Return response.IsSuccessStatusCode
                Catch
                    Return False
                End Try
            End Using
        Catch ex As Exception
            Return False
        End Try
    End Function


#End Region

#End Region


End Module
