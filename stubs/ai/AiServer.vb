' Stand-in for the AI chat services DalmeRex's assistant calls, in the shapes modAssistant sends and reads:
'   OpenAI  GET /v1/models, GET /v1/engines, POST /v1/chat/completions  (Authorization: Bearer <key>)
'   Gemini  GET /v1beta/models, POST /v1beta/models/<model>:generateContent  (?key=<key>)
'   Claude  GET /v1/models, POST /v1/messages  (x-api-key, anthropic-version)
'   Ollama  GET /api/tags, POST /api/chat  (no key)
' No language model: the answer is built from the request. When the last user text names a light or a
' room and asks for on/off, it is the JSON command of the schema BuildSmartHomeInstructions asks for
' (room and light names taken from the smart-home state in the instructions when they carry it);
' else a short text (as a "general" JSON answer where the request asks for JSON). A delay or clock
' time in the question ("in 1 Minute", "um 18:30 Uhr") goes into the command's reminder.
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class AiServer
    Public Property IP As String = "127.0.0.1"
    Public Property Port As Integer = 8095
    ''' <summary>
    ''' Second port answering the same paths (Ollama's fixed 11434); 0: none.
    ''' </summary>
    Public Property OllamaPort As Integer = 0
    ''' <summary>
    ''' The only API key taken; empty: every key but "" and "invalid".
    ''' </summary>
    Public Property ApiKey As String = ""
    ''' <summary>
    ''' The last requests as "METHOD path", newest last (for tests).
    ''' </summary>
    Public ReadOnly Property Requests As New List(Of String)

    ' The models each provider lists; a chat is answered for whatever model its caller names.
    Public Shared ReadOnly OpenAIModels As String() = {"gpt-4o-mini", "gpt-4o"}
    Public Shared ReadOnly GeminiModels As String() = {"gemini-2.0-flash", "gemini-2.5-pro"}
    Public Shared ReadOnly ClaudeModels As String() = {"claude-sonnet-4-5", "claude-haiku-4-5"}
    Public Shared ReadOnly OllamaModels As String() = {"llama3.2:latest", "qwen2.5:3b"}

    Private m_Listener As HttpListener

    Public Sub Start()
        Dim prefixes As New List(Of String) From {$"http://{IP}:{Port}/"}
        If OllamaPort > 0 AndAlso OllamaPort <> Port Then prefixes.Add($"http://{IP}:{OllamaPort}/")
        m_Listener = Listen(AddressOf handle, prefixes.ToArray)
    End Sub

    Public Sub [Stop]()
        StopListening(m_Listener)
    End Sub

    Private Function keyOk(key As String) As Boolean
        If String.IsNullOrEmpty(key) OrElse key = "invalid" Then Return False
        Return ApiKey = "" OrElse key = ApiKey
    End Function

    Private Sub handle(ctx As HttpListenerContext)
        Dim req = ctx.Request
        Dim path As String = req.Url.AbsolutePath.TrimEnd("/"c)
        SyncLock Requests
            Requests.Add($"{req.HttpMethod} {path}")
        End SyncLock
        Console.WriteLine($"{req.HttpMethod} {req.Url.PathAndQuery}")
        Dim body As JObject = Nothing
        If req.HttpMethod = "POST" Then
            Using r As New IO.StreamReader(req.InputStream, Encoding.UTF8)
                body = JObject.Parse(r.ReadToEnd)
            End Using
        End If

        If path = "/api/tags" OrElse path = "/api/chat" Then
            ollama(ctx, path, body)
        ElseIf path.StartsWith("/v1beta/models") Then
            gemini(ctx, path, body)
        ElseIf req.Headers("x-api-key") IsNot Nothing OrElse req.Headers("anthropic-version") IsNot Nothing OrElse path = "/v1/messages" Then
            claude(ctx, path, body)
        ElseIf path.StartsWith("/v1/") Then
            openAI(ctx, path, body)
        Else
            answer(ctx, 404, New JObject From {{"error", "not found"}})
        End If
    End Sub

#Region "Providers"

    Private Sub openAI(ctx As HttpListenerContext, path As String, body As JObject)
        Dim auth As String = If(ctx.Request.Headers("Authorization"), "")
        Dim key As String = If(auth.StartsWith("Bearer "), auth.Substring(7).Trim, "")
        If Not keyOk(key) Then
            Dim msg As String = If(key = "", "You didn't provide an API key. You need to provide your API key in an Authorization header using Bearer auth (i.e. Authorization: Bearer YOUR_KEY).",
                                   $"Incorrect API key provided: {key}.")
            answer(ctx, 401, New JObject From {{"error", New JObject From {{"message", msg}, {"type", "invalid_request_error"}, {"param", Nothing}, {"code", If(key = "", Nothing, "invalid_api_key")}}}})
            Exit Sub
        End If
        Dim created As Long = 1700000000
        Select Case path
            Case "/v1/models"
                Dim data As New JArray
                For Each m In OpenAIModels
                    data.Add(New JObject From {{"id", m}, {"object", "model"}, {"created", created}, {"owned_by", "openai"}})
                Next
                data.Add(New JObject From {{"id", "ft:stub-own"}, {"object", "model"}, {"created", created}, {"owned_by", "user-stub"}})
                answer(ctx, 200, New JObject From {{"object", "list"}, {"data", data}})
            Case "/v1/engines"
                Dim data As New JArray
                For Each m In OpenAIModels
                    data.Add(New JObject From {{"id", m}, {"object", "engine"}, {"owner", "openai"}, {"ready", True}})
                Next
                answer(ctx, 200, New JObject From {{"object", "list"}, {"data", data}})
            Case "/v1/chat/completions"
                ' The OpenAI API also answers 404 model_not_found for a model name the key cannot
                ' use; this stub gives that error only for an empty name.
                Dim model As String = If(body("model")?.ToString, "")
                If model = "" Then
                    answer(ctx, 404, New JObject From {{"error", New JObject From {{"message", $"The model `{model}` does not exist or you do not have access to it."}, {"type", "invalid_request_error"}, {"param", Nothing}, {"code", "model_not_found"}}}})
                    Exit Sub
                End If
                Dim msgs = messagesOf(body("messages"))
                ' The request's "stream" flag is not read. Where OpenAI would send server-sent
                ' event chunks, this stub always returns one complete chat.completion object.
                Dim wantsJson As Boolean = body.SelectToken("response_format.type")?.ToString = "json_object"
                Dim text As String = reply(msgs, wantsJson)
                answer(ctx, 200, New JObject From {
                    {"id", "chatcmpl-" & Guid.NewGuid.ToString("N")}, {"object", "chat.completion"},
                    {"created", CLng((DateTime.UtcNow - New DateTime(1970, 1, 1)).TotalSeconds)}, {"model", model},
                    {"choices", New JArray From {New JObject From {{"index", 0}, {"message", New JObject From {{"role", "assistant"}, {"content", text}}}, {"logprobs", Nothing}, {"finish_reason", "stop"}}}},
                    {"usage", usage("prompt_tokens", "completion_tokens", msgs, text, True)}})
            Case Else
                answer(ctx, 404, New JObject From {{"error", New JObject From {{"message", $"Invalid URL (GET {path})"}, {"type", "invalid_request_error"}}}})
        End Select
    End Sub

    Private Sub gemini(ctx As HttpListenerContext, path As String, body As JObject)
        Dim key As String = If(ctx.Request.QueryString("key"), "")
        If key = "" Then
            answer(ctx, 403, googleError(403, "Method doesn't allow unregistered callers (callers without established identity). Please use API Key or other form of API consumer identity to call this API.", "PERMISSION_DENIED"))
            Exit Sub
        ElseIf Not keyOk(key) Then
            answer(ctx, 400, googleError(400, "API key not valid. Please pass a valid API key.", "INVALID_ARGUMENT"))
            Exit Sub
        End If
        If path = "/v1beta/models" AndAlso ctx.Request.HttpMethod = "GET" Then
            Dim models As New JArray
            For Each m In GeminiModels
                models.Add(New JObject From {{"name", "models/" & m}, {"version", "001"}, {"displayName", m},
                                             {"supportedGenerationMethods", New JArray From {"generateContent", "countTokens"}}})
            Next
            answer(ctx, 200, New JObject From {{"models", models}})
            Exit Sub
        End If
        ' Only generateContent is routed. countTokens, which the model list above advertises and
        ' the Gemini API serves, gets 404 here.
        Dim m2 = Regex.Match(path, "^/v1beta/models/([^/:]+):generateContent$")
        If Not m2.Success OrElse ctx.Request.HttpMethod <> "POST" Then
            answer(ctx, 404, googleError(404, $"The requested URL {path} was not found.", "NOT_FOUND"))
            Exit Sub
        End If
        Dim model As String = m2.Groups(1).Value
        ' contents: [{role, parts: [{text}]}]; the instructions travel in front of the first user text.
        Dim msgs As New List(Of KeyValuePair(Of String, String))
        ' Only "contents" is read: a system prompt in Gemini's "systemInstruction" field and a
        ' JSON response type in "generationConfig" are ignored here, while the Gemini API applies
        ' both.
        For Each c In If(body("contents"), New JArray)
            Dim t As String = String.Join("", c("parts").Select(Function(p) p("text")?.ToString))
            msgs.Add(New KeyValuePair(Of String, String)(c("role")?.ToString, t))
        Next
        Dim text As String = reply(msgs, False)
        answer(ctx, 200, New JObject From {
            {"candidates", New JArray From {New JObject From {{"content", New JObject From {{"parts", New JArray From {New JObject From {{"text", text}}}}, {"role", "model"}}}, {"finishReason", "STOP"}, {"index", 0}}}},
            {"usageMetadata", usage("promptTokenCount", "candidatesTokenCount", msgs, text, False)},
            {"modelVersion", model}})
    End Sub

    Private Shared Function googleError(code As Integer, msg As String, status As String) As JObject
        Return New JObject From {{"error", New JObject From {{"code", code}, {"message", msg}, {"status", status}}}}
    End Function

    Private Sub claude(ctx As HttpListenerContext, path As String, body As JObject)
        Dim key As String = If(ctx.Request.Headers("x-api-key"), "")
        If key = "" OrElse Not keyOk(key) Then
            answer(ctx, 401, claudeError("authentication_error", If(key = "", "x-api-key header is required", "invalid x-api-key")))
            Exit Sub
        End If
        If ctx.Request.Headers("anthropic-version") Is Nothing Then
            answer(ctx, 400, claudeError("invalid_request_error", "anthropic-version: header is required"))
            Exit Sub
        End If
        Select Case path
            Case "/v1/models"
                Dim data As New JArray
                For Each m In ClaudeModels
                    data.Add(New JObject From {{"type", "model"}, {"id", m}, {"display_name", m}, {"created_at", "2025-09-29T00:00:00Z"}})
                Next
                answer(ctx, 200, New JObject From {{"data", data}, {"has_more", False}, {"first_id", ClaudeModels.First}, {"last_id", ClaudeModels.Last}})
            Case "/v1/messages"
                Dim model As String = If(body("model")?.ToString, "")
                ' max_tokens is required, as in the Claude API, but never applied. The real
                ' service cuts the text at that limit with stop_reason "max_tokens", while this
                ' stub always sends its full text with "end_turn".
                If body("max_tokens") Is Nothing Then
                    answer(ctx, 400, claudeError("invalid_request_error", "max_tokens: Field required"))
                ElseIf model = "" Then
                    answer(ctx, 404, claudeError("not_found_error", $"model: {model}"))
                Else
                    Dim msgs = messagesOf(body("messages"))
                    ' The instructions come in "system", as a system turn in front.
                    If body("system") IsNot Nothing Then msgs.Insert(0, New KeyValuePair(Of String, String)("system", body("system").ToString))
                    Dim text As String = reply(msgs, False)
                    answer(ctx, 200, New JObject From {
                        {"id", "msg_" & Guid.NewGuid.ToString("N")}, {"type", "message"}, {"role", "assistant"}, {"model", model},
                        {"content", New JArray From {New JObject From {{"type", "text"}, {"text", text}}}},
                        {"stop_reason", "end_turn"}, {"stop_sequence", Nothing},
                        {"usage", usage("input_tokens", "output_tokens", msgs, text, False)}})
                End If
            Case Else
                answer(ctx, 404, claudeError("not_found_error", "Not Found"))
        End Select
    End Sub

    Private Shared Function claudeError(type As String, msg As String) As JObject
        Return New JObject From {{"type", "error"}, {"error", New JObject From {{"type", type}, {"message", msg}}}}
    End Function

    Private Sub ollama(ctx As HttpListenerContext, path As String, body As JObject)
        If path = "/api/tags" Then
            Dim models As New JArray
            For Each m In OllamaModels
                ' The digest is random on every listing, whereas Ollama reports a fixed digest for
                ' each installed model.
                models.Add(New JObject From {{"name", m}, {"model", m}, {"modified_at", "2025-10-01T12:00:00Z"}, {"size", 2019393189L},
                                             {"digest", Guid.NewGuid.ToString("N") & Guid.NewGuid.ToString("N")}})
            Next
            answer(ctx, 200, New JObject From {{"models", models}})
            Exit Sub
        End If
        If body Is Nothing Then
            answer(ctx, 405, New JObject From {{"error", "method not allowed"}})
            Exit Sub
        End If
        Dim model As String = If(body("model")?.ToString, "")
        If model = "" Then
            ' Ollama returns this 404 for any model that has not been pulled; here any non-empty
            ' model name is answered.
            answer(ctx, 404, New JObject From {{"error", $"model ""{model}"" not found, try pulling it first"}})
            Exit Sub
        End If
        Dim msgs = messagesOf(body("messages"))
        ' Ollama's /api/chat streams newline-delimited JSON chunks unless the request sets
        ' "stream" to false. This stub ignores "stream" and always sends one finished object with
        ' done set to True.
        Dim text As String = reply(msgs, body("format")?.ToString = "json")
        answer(ctx, 200, New JObject From {
            {"model", model}, {"created_at", DateTime.UtcNow.ToString("o")},
            {"message", New JObject From {{"role", "assistant"}, {"content", text}}},
            {"done", True}, {"done_reason", "stop"}, {"total_duration", 120000000L}, {"load_duration", 1000000L}})
    End Sub

    Private Shared Function messagesOf(token As JToken) As List(Of KeyValuePair(Of String, String))
        Dim list As New List(Of KeyValuePair(Of String, String))
        For Each m In If(token, New JArray)
            list.Add(New KeyValuePair(Of String, String)(m("role")?.ToString, m("content")?.ToString))
        Next
        Return list
    End Function

    Private Shared Function usage(inName As String, outName As String, msgs As List(Of KeyValuePair(Of String, String)), text As String, total As Boolean) As JObject
        ' Roughly four characters per token.
        Dim inTok As Integer = msgs.Sum(Function(m) If(m.Value, "").Length) \ 4
        ' The real services report counts from their own tokenizers, not from text length.
        Dim outTok As Integer = text.Length \ 4
        Dim u As New JObject From {{inName, inTok}, {outName, outTok}}
        If total Then u("total_tokens") = inTok + outTok
        Return u
    End Function

#End Region

#Region "Answer"

    ''' <summary>
    ''' The answer to the conversation (role, text pairs, system first where there is one).
    ''' </summary>
    Private Shared Function reply(msgs As List(Of KeyValuePair(Of String, String)), wantsJson As Boolean) As String
        Dim context As String = String.Join(vbLf, msgs.Select(Function(m) m.Value))
        Dim last = msgs.LastOrDefault(Function(m) m.Key = "user")
        Dim query As String = If(last.Value, "").Replace(vbCrLf, vbLf)
        ' Instructions glued in front of the user text end with a blank line: the query is the last paragraph.
        Dim cut As Integer = query.TrimEnd.LastIndexOf(vbLf & vbLf)
        If cut >= 0 Then query = query.Substring(cut + 2)
        query = query.Trim

        Dim cmd As JObject = lightCommand(query, context)
        If cmd IsNot Nothing Then Return cmd.ToString(Formatting.None)

        Dim text As String
        Dim q As String = query.ToLowerInvariant
        If q.Contains("spät") OrElse q.Contains("uhrzeit") Then
            text = $"Es ist {Now:HH:mm} Uhr."
        ElseIf q = "" Then
            text = "Ich habe keine Frage erhalten."
        Else
            text = $"Ich bin nur ein Platzhalter und kann auf ""{query}"" keine Antwort geben."
        End If
        If Not wantsJson Then Return text
        Return commandShape("general", "general", "none", "none", "none", "none", text).ToString(Formatting.None)
    End Function

    Private Shared Function commandShape(intent As String, category As String, floor As String, room As String, action As String, target As String, response As String) As JObject
        Return New JObject From {
            {"intent", intent}, {"category", category}, {"inquire", False},
            {"location", New JObject From {{"floor", floor}, {"room", room}}},
            {"music", New JObject From {{"interpret", "none"}, {"title", "none"}, {"album", "none"}, {"genre", "none"}}},
            {"radio", New JObject From {{"sender", "none"}, {"genre", "none"}, {"favorit", False}}},
            {"reminder", New JObject From {{"type", "none"}, {"datetime", "none"}, {"message", "none"}, {"duration", "0"}}},
            {"action", action}, {"target", target}, {"value", "none"},
            {"response", response}, {"missinginfo", False}}
    End Function

    ''' <summary>
    ''' A light on/off command when the query names a light or a room together with on or off, else
    ''' Nothing. Rooms and lights come from the smart-home state JSON in the instructions where there
    ''' is one; otherwise the word after "im"/"in der" is taken as the room.
    ''' </summary>
    Private Shared Function lightCommand(query As String, context As String) As JObject
        Dim words As String = " " & Regex.Replace(query, "[^\p{L}\p{N}]+", " ") & " "
        Dim q As String = words.ToLowerInvariant
        Dim action As String = Nothing
        If Regex.IsMatch(q, " (aus|ausschalten|ausmachen|off) ") Then
            action = "off"
        ElseIf Regex.IsMatch(q, " (an|ein|einschalten|anmachen|on) ") Then
            action = "on"
        End If
        If action Is Nothing Then Return Nothing

        Dim floor As String = "none", room As String = "none", target As String = "none"
        Dim state As JObject = stateOf(context)
        If state IsNot Nothing Then
            For Each f In If(state("floors"), New JArray)
                For Each r In If(f("rooms"), New JArray)
                    For Each l In If(r("lights"), New JArray)
                        Dim ln As String = If(l("name")?.ToString, "")
                        If ln <> "" AndAlso q.Contains(" " & ln.ToLowerInvariant & " ") Then target = ln : room = r("name").ToString : floor = f("name").ToString
                    Next
                    For Each n In {r("name")?.ToString, r("aliasName")?.ToString}
                        If room = "none" AndAlso Not String.IsNullOrEmpty(n) AndAlso q.Contains(" " & n.ToLowerInvariant & " ") Then room = r("name").ToString : floor = f("name").ToString
                    Next
                Next
            Next
        End If
        Dim named As Boolean = target <> "none" OrElse Regex.IsMatch(q, " (licht|lichter|lampe|lampen|beleuchtung|light|lights) ")
        If room = "none" Then
            Dim m = Regex.Match(words, " (?:im|in der|in dem|in|der|des) (?!licht)(\p{L}+) ", RegexOptions.IgnoreCase)
            If m.Success AndAlso named Then room = m.Groups(1).Value
        End If
        If Not named OrElse (room = "none" AndAlso target = "none") Then Return Nothing

        Dim where As String = If(room = "none", target, room)
        Dim response As String = $"Das Licht in {where} wird {If(action = "on", "eingeschaltet", "ausgeschaltet")}."
        Dim cmd As JObject = commandShape("command", "light", floor, room, action, target, response)
        setDelay(query, cmd("reminder"))
        Return cmd
    End Function

    ''' <summary>
    ''' The time the query asks for: "in N Sekunden/Minuten/Stunden" as reminder.duration (seconds),
    ''' "um HH[:MM] Uhr" as reminder.datetime (ISO 8601, the next such time).
    ''' </summary>
    Private Shared Sub setDelay(query As String, reminder As JToken)
        Dim d = Regex.Match(query, "\bin (\d+|einer|einem|eine) (sekunde|minute|stunde)", RegexOptions.IgnoreCase)
        Dim t = Regex.Match(query, "\bum (\d{1,2})(?:[:.](\d{2}))?(?: uhr)?\b", RegexOptions.IgnoreCase)
        If d.Success Then
            Dim n As Integer = If(Char.IsDigit(d.Groups(1).Value(0)), CInt(d.Groups(1).Value), 1)
            Dim unit As Integer = If(d.Groups(2).Value.ToLower = "sekunde", 1, If(d.Groups(2).Value.ToLower = "minute", 60, 3600))
            reminder("type") = "timer"
            reminder("duration") = (n * unit).ToString
        ElseIf t.Success AndAlso CInt(t.Groups(1).Value) < 24 Then
            Dim at As Date = Today.AddHours(CInt(t.Groups(1).Value)).AddMinutes(If(t.Groups(2).Success, CInt(t.Groups(2).Value), 0))
            If at <= Now Then at = at.AddDays(1)
            reminder("type") = "alarm"
            reminder("datetime") = at.ToString("s")
        End If
    End Sub

    ''' <summary>
    ''' The smart-home state the instructions carry between "=== SmartHome-Statusdaten ===" and the
    ''' closing line of "=".
    ''' </summary>
    Private Shared Function stateOf(context As String) As JObject
        Dim start As Integer = context.IndexOf("=== SmartHome-Statusdaten ===")
        If start < 0 Then Return Nothing
        Dim open As Integer = context.IndexOf("{", start)
        Dim close As Integer = context.IndexOf(vbLf & "=====", start + 5)
        If open < 0 OrElse close < open Then Return Nothing
        Try
            Return JObject.Parse(context.Substring(open, close - open))
        Catch
            Return Nothing
        End Try
    End Function

#End Region

End Class
