' Sends user queries to a chat-completion HTTP API and returns the reply text, keeping one
' conversation history that is shared across calls. getChatGPTResponseAsync builds the request
' from a fixed system message plus the whole history and posts it as JSON. It then appends the
' answer to the history and trims the oldest entries through ManageConversationHistory, using the
' token total the server reports. For non-OK statuses it returns a fixed text and probes the
' engines endpoint to report whether the key works. getGPTRules separately builds a JSON
' answer-format template for use inside a prompt.
Imports System.Net
Imports System.Net.Http
Imports Newtonsoft.Json

Module modChatGPT
    ''' <summary>
    ''' Template shape only: getGPTRules fills each field with angle-bracketed placeholder text
    ''' listing the allowed values.
    ''' </summary>
    Friend Class clGPTRegel
        Property typ As String = ""
        Property objectTyp As String = ""
        Property objectName As String = ""
        Property command As String = ""
        Property status As String = ""
        Property answerText As String = ""
    End Class

    Friend Function getGPTRules() As String
        Dim out As String = ""
        Try
            Dim rule As clGPTRegel
            rule = New clGPTRegel
            With rule
                .typ = "<Frage/Kommando>"
                .objectTyp = "<Raum/Fenster/Licht/Leistung/Energie/Temperatur/Musik/Radio/Termin/Timer/Wecker/Einkaufsliste>"
                .objectName = "<Name des Objekts>"
                .command = "<ein/aus/hinzufügen/entfernen/auf/zu/wert/play/stop/lauter/leiser/ton aus/ton ein>"
                .status = "<ein/aus/offen/geschlossen/wert/playing>"
                .answerText = "<kurze Beschreibung der Aktion>"
            End With
            ' Serializing yields text like {"typ":"<Frage/Kommando>",...}, and the next line turns
            ' each quote into \" so the template can sit inside another quoted string.
            out = "Antwortformat JSON" & JsonConvert.SerializeObject(rule)
            out = Replace(out, """", "\""")
        Catch ex As Exception
            storeException(ex)
        End Try
        ' If serialization throws, the exception is stored and the empty string is returned.
        getGPTRules = out
    End Function

    ' Globale Variablen und Konstanten
    Friend Property ChatGPTApiKey As String = "" 'Inserr API-key
    ''' <summary>
    ''' Base address of the chat API (command line chatgpturl=...).
    ''' </summary>
    Friend Property ChatGPTBaseURL As String = "https://api.openai.com/v1"
    Private ReadOnly Property ChatGPT_EnginesURL As String
        Get
            Return ChatGPTBaseURL.TrimEnd("/"c) & "/engines"
        End Get
    End Property
    Private ReadOnly Property ChatGPT_CompletionURL As String
        Get
            Return ChatGPTBaseURL.TrimEnd("/"c) & "/chat/completions"
        End Get
    End Property
    Private Const ChatGPT_Model As String = "gpt-3.5-turbo"
    Private Const ChatGPT_MaxTokens As Integer = 1000
    ''' <summary>
    ''' Module-level and created lazily on the first request; it holds only user and assistant
    ''' messages, because the system message is added per request.
    ''' </summary>
    Private Property conversationHistory As List(Of clsGPTMessage)
    Private Class clsGPTRequest
        Property model = ChatGPT_Model
        Property messages As List(Of clsGPTMessage)
    End Class

    Private Class clsGPTMessage
        Property role As String
        Property content As String
    End Class

    Private Class clsGPTChoice
        Property index As Integer
        Property message As clsGPTMessage
        Property finish_reason As String
    End Class

    Private Class clsGPTUsage
        Property prompt_tokens As Integer
        Property completion_tokens As Integer
        Property total_tokens As Integer
    End Class

    Private Class clsGPTResponse
        Property id As String
        ''' <summary>
        ''' Maps the JSON key "object" onto m_Object, since Object is a reserved word in VB.
        ''' </summary>
        <JsonProperty("object")>
        Property m_Object As String
        Property created As Integer
        Property model As String
        Property choices As clsGPTChoice()
        Property usage As clsGPTUsage
    End Class

    Friend Async Function getChatGPTResponseAsync(query As String) As Task(Of String)
        Dim output As String = ""

        ' Konversationshistorie und neue Benutzerabfrage hinzufügen
        Dim messages = New List(Of clsGPTMessage)
        If conversationHistory Is Nothing Then
            conversationHistory = New List(Of clsGPTMessage)
        End If
        Try


            Using httpClient As New HttpClient
                ' HTTP-Client konfigurieren
                httpClient.DefaultRequestHeaders.Add("Authorization", "Bearer " & ChatGPTApiKey)
                httpClient.DefaultRequestHeaders.Accept.Add(New Headers.MediaTypeWithQualityHeaderValue("application/json"))

                ' Rebuilt on every call and never stored in the history, so trimming can never
                ' remove it.
                messages.Add(New clsGPTMessage With {.role = "system", .content = "Sprache:deutsch, Anrede:Du"})
                ' The query enters the history before sending and stays there even if the request
                ' fails or returns an error status.
                conversationHistory.Add(New clsGPTMessage With {.role = "user", .content = query})
                messages.AddRange(conversationHistory)


                ' Anfrage erstellen und senden
                Dim chatGPTRequest As New clsGPTRequest With {.messages = messages}
                Dim requestContent As New System.Net.Http.StringContent(JsonConvert.SerializeObject(chatGPTRequest), System.Text.Encoding.UTF8, "application/json")
                Dim response = Await httpClient.PostAsync(ChatGPT_CompletionURL, requestContent)

                ' Antwort verarbeiten
                Select Case response.StatusCode
                    Case HttpStatusCode.OK
                        Dim responseContent = Await response.Content.ReadAsStringAsync()
                        Dim chatGPTResponse As clsGPTResponse = JsonConvert.DeserializeObject(Of clsGPTResponse)(responseContent)

                        If chatGPTResponse IsNot Nothing Then
                            ' Extrahiert den Text aus den Choices
                            For Each choice In chatGPTResponse.choices
                                ' All choices are joined, each followed by a space; the final Trim
                                ' removes the trailing one.
                                output += choice.message.content & " "
                            Next

                            ' Fügt den extrahierten Text zur Konversationshistorie hinzu
                            conversationHistory.Add(New clsGPTMessage With {.role = "assistant", .content = output})

                            ' Verwaltet die Konversationshistorie
                            Dim usedTokens = chatGPTResponse.usage.total_tokens
                            ' total_tokens covers this request's prompt plus completion, so it
                            ' measures the whole history just sent.
                            ManageConversationHistory(conversationHistory, usedTokens, ChatGPT_MaxTokens)
                        End If

                    ' Early return: no assistant message is added to the history.
                    Case HttpStatusCode.ServiceUnavailable
                        ' Placeholder für Rückgabetext bei Serverüberlastung
                        Return "Im Moment bin ich Überlastet. Bitte versuche es später nocheinmal."
                    Case Else
                        ' Makes a second request only to tell whether the key is the likely cause.
                        Dim isValidKey = Await checkApiKeyValidityAsync()
                        Return "Unbekannter Fehler! Ihr API-Key ist " & If(isValidKey, "gültig.", "nicht gültig!")

                End Select
            End Using
        Catch ex As Exception
            storeException(ex)
        End Try

        ' After an exception this is whatever text had been collected, usually empty.
        Return output.Trim
    End Function

    ''' <summary>
    ''' Drops the oldest entries while the estimate exceeds maxTokens. For example, 1200 used with a
    ''' limit of 1000: removing a 100-word message subtracts 160, which leaves 1040, so the next
    ''' entry goes too. At least one message always remains.
    ''' </summary>
    Private Sub ManageConversationHistory(ByRef conversationHistory As List(Of clsGPTMessage), usedTokens As Integer, maxTokens As Integer)
        ' Entfernt alte Nachrichten aus der Konversationshistorie, bis die tokens <= maxTokensEntfernt
        ' Entfernt ältesten Eintrag, bis tokens wieder <=maxtokens
        If usedTokens > maxTokens Then
            While usedTokens > maxTokens AndAlso conversationHistory.Count > 1
                Dim removedMessage = conversationHistory(0) ' Speichert zunächst eine Referenz auf die nächste zu entfernle Nachricht
                conversationHistory.RemoveAt(0) ' Entfernt dann die älteste Referenz
                usedTokens -= CountTokens(removedMessage.content) ' zieht tokens der entfernten Referenz ab
            End While
        End If
    End Sub

    Private Function CountTokens(text As String) As Integer
        ' An empty separator array splits on whitespace, so this is a word count times 1.6; "Licht
        ' im Flur ein" has 4 words, giving 6.4, which rounds to 6.
        Return CInt(text.Split(New Char() {}).Length * 1.6)
    End Function

    ''' <summary>
    ''' True for any 2xx status; network exceptions reach the caller's Catch block instead.
    ''' </summary>
    Private Async Function checkApiKeyValidityAsync() As Task(Of Boolean)
        Using httpClient As New HttpClient
            httpClient.DefaultRequestHeaders.Add("Authorization", "Bearer " & ChatGPTApiKey)
            Dim response = Await httpClient.GetAsync(ChatGPT_EnginesURL)
            Return response.IsSuccessStatusCode
        End Using
    End Function

End Module
