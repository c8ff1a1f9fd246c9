' Sends one chat turn to either the Claude messages endpoint or the OpenAI chat completions
' endpoint and returns the reply text. Callers build an AIClient with a provider, key and model,
' optionally adjust the prompt and sampling properties, then call ChatAsync. ChatAsync checks the
' key and model and passes the call to the method for that provider. Each provider method turns
' the optional history plus the new user message into role/content dictionaries, serializes them
' with JavaScriptSerializer, and posts them through one HttpClient shared by every instance. It
' then reads the first reply text out of the JSON response.
Imports System.Net.Http
Imports System.Text
Imports System.Web.Script.Serialization

Public Class AIClient
    ''' <summary>
    ''' Shared by all instances so requests reuse connections. The key is added to each
    ''' HttpRequestMessage, not to DefaultRequestHeaders, so clients with different keys do not
    ''' interfere.
    ''' </summary>
    Private Shared ReadOnly _httpClient As New HttpClient()
    Private ReadOnly _serializer As New JavaScriptSerializer()

    Private Const CLAUDE_API_URL As String = "https://api.anthropic.com/v1/messages"
    Private Const OPENAI_API_URL As String = "https://api.openai.com/v1/chat/completions"
    Private Const CLAUDE_API_VERSION As String = "2023-06-01"

    Public Enum AIProvider
        Claude
        ChatGPT
    End Enum

    Public Property Provider As AIProvider
    Public Property ApiKey As String
    Public Property Model As String
    Public Property SystemPrompt As String = ""
    Public Property MaxTokens As Integer = 4096
    ''' <summary>
    ''' Sent only when it lies between 0 and 1 inclusive. For example, 1.5 is left out of the
    ''' request entirely, and the service's own default applies.
    ''' </summary>
    Public Property Temperature As Double = 0.7
    Public Property ClaudeApiUrl As String = CLAUDE_API_URL
    Public Property OpenAIApiUrl As String = OPENAI_API_URL

    ''' <summary>
    ''' Returns a fixed list that does not depend on the key or on the service. Any other provider
    ''' value gives an empty array.
    ''' </summary>
    Public Shared Function GetModels(provider As AIProvider) As String()
        Select Case provider
            Case AIProvider.Claude
                Return New String() {
                    "claude-sonnet-4-20250514",
                    "claude-haiku-4-20250514",
                    "claude-opus-4-20250514"
                }
            Case AIProvider.ChatGPT
                Return New String() {
                    "gpt-4o",
                    "gpt-4o-mini",
                    "gpt-4-turbo",
                    "o3-mini"
                }
            Case Else
                Return New String() {}
        End Select
    End Function

    Public Sub New(provider As AIProvider, apiKey As String, model As String)
        Me.Provider = provider
        Me.ApiKey = apiKey
        Me.Model = model
    End Sub

    ''' <summary>
    ''' This method neither reads back into nor appends to conversationHistory. The caller must add
    ''' both the user turn and the reply to the history to keep the conversation going.
    ''' </summary>
    Public Async Function ChatAsync(userMessage As String, Optional conversationHistory As List(Of ChatMessage) = Nothing) As Task(Of String)
        If String.IsNullOrWhiteSpace(ApiKey) Then
            Throw New InvalidOperationException("API key is not set.")
        End If

        If String.IsNullOrWhiteSpace(Model) Then
            Throw New InvalidOperationException("Model is not set.")
        End If

        Select Case Provider
            Case AIProvider.Claude
                Return Await ChatClaudeAsync(userMessage, conversationHistory)
            Case AIProvider.ChatGPT
                Return Await ChatOpenAIAsync(userMessage, conversationHistory)
            Case Else
                Throw New ArgumentException("Unknown AI provider: " & Provider.ToString())
        End Select
    End Function

    ''' <summary>
    ''' Makes a real request. Any exception, including HTTP errors, network failures or an
    ''' unexpected response shape, gives False, and so does an empty reply.
    ''' </summary>
    Public Async Function TestConnectionAsync() As Task(Of Boolean)
        Try
            Dim result = Await ChatAsync("Reply with only the word OK.")
            Return Not String.IsNullOrEmpty(result)
        Catch
            Return False
        End Try
    End Function

    Private Async Function ChatClaudeAsync(userMessage As String, conversationHistory As List(Of ChatMessage)) As Task(Of String)
        Dim messages As New List(Of Object)

        If conversationHistory IsNot Nothing Then
            For Each msg In conversationHistory
                ' The Claude request carries the system prompt as a top-level "system" field, not
                ' as a message. System-role history entries are therefore skipped, and only
                ' SystemPrompt is sent.
                If msg.Role <> "system" Then
                    messages.Add(New Dictionary(Of String, Object) From {
                        {"role", msg.Role},
                        {"content", msg.Content}
                    })
                End If
            Next
        End If

        messages.Add(New Dictionary(Of String, Object) From {
            {"role", "user"},
            {"content", userMessage}
        })

        Dim requestBody As New Dictionary(Of String, Object) From {
            {"model", Model},
            {"max_tokens", MaxTokens},
            {"messages", messages}
        }

        If Not String.IsNullOrWhiteSpace(SystemPrompt) Then
            requestBody.Add("system", SystemPrompt)
        End If

        ' Same 0 to 1 range check as the OpenAI path.
        If Temperature >= 0 AndAlso Temperature <= 1 Then
            requestBody.Add("temperature", Temperature)
        End If

        Dim json = _serializer.Serialize(requestBody)
        Dim content As New StringContent(json, Encoding.UTF8, "application/json")

        Dim request As New HttpRequestMessage(HttpMethod.Post, ClaudeApiUrl)
        request.Content = content
        request.Headers.Add("x-api-key", ApiKey)
        request.Headers.Add("anthropic-version", CLAUDE_API_VERSION)

        Dim response = Await _httpClient.SendAsync(request)
        ' The body is read before the status check so that the service's error text goes into the
        ' exception message.
        Dim responseBody = Await response.Content.ReadAsStringAsync()

        If Not response.IsSuccessStatusCode Then
            Throw New HttpRequestException($"Claude API error ({CInt(response.StatusCode)}): {responseBody}")
        End If

        Dim result = CType(_serializer.DeserializeObject(responseBody), Dictionary(Of String, Object))
        ' Only the "text" of the first content block is returned. A response without a "content"
        ' key makes the dictionary indexer throw instead of returning "".
        Dim contentArray = CType(result("content"), Object())
        If contentArray IsNot Nothing AndAlso contentArray.Length > 0 Then
            Return CType(contentArray(0), Dictionary(Of String, Object))("text").ToString()
        End If

        Return ""
    End Function

    Private Async Function ChatOpenAIAsync(userMessage As String, conversationHistory As List(Of ChatMessage)) As Task(Of String)
        Dim messages As New List(Of Object)

        ' Here the system prompt becomes the first message. History entries with the "system" role
        ' are passed through unchanged, unlike the Claude path, so the request can then hold more
        ' than one system message.
        If Not String.IsNullOrWhiteSpace(SystemPrompt) Then
            messages.Add(New Dictionary(Of String, Object) From {
                {"role", "system"},
                {"content", SystemPrompt}
            })
        End If

        If conversationHistory IsNot Nothing Then
            For Each msg In conversationHistory
                messages.Add(New Dictionary(Of String, Object) From {
                    {"role", msg.Role},
                    {"content", msg.Content}
                })
            Next
        End If

        messages.Add(New Dictionary(Of String, Object) From {
            {"role", "user"},
            {"content", userMessage}
        })

        Dim requestBody As New Dictionary(Of String, Object) From {
            {"model", Model},
            {"messages", messages},
            {"max_tokens", MaxTokens}
        }

        If Temperature >= 0 AndAlso Temperature <= 1 Then
            requestBody.Add("temperature", Temperature)
        End If

        Dim json = _serializer.Serialize(requestBody)
        Dim content As New StringContent(json, Encoding.UTF8, "application/json")

        Dim request As New HttpRequestMessage(HttpMethod.Post, OpenAIApiUrl)
        request.Content = content
        request.Headers.Add("Authorization", "Bearer " & ApiKey)

        Dim response = Await _httpClient.SendAsync(request)
        Dim responseBody = Await response.Content.ReadAsStringAsync()

        If Not response.IsSuccessStatusCode Then
            Throw New HttpRequestException($"OpenAI API error ({CInt(response.StatusCode)}): {responseBody}")
        End If

        Dim result = CType(_serializer.DeserializeObject(responseBody), Dictionary(Of String, Object))
        Dim choices = CType(result("choices"), Object())
        ' Only the first choice is used. An empty choices array gives "".
        If choices IsNot Nothing AndAlso choices.Length > 0 Then
            Dim choice = CType(choices(0), Dictionary(Of String, Object))
            Dim message = CType(choice("message"), Dictionary(Of String, Object))
            Return message("content").ToString()
        End If

        Return ""
    End Function
End Class

''' <summary>
''' Holds one turn of history. Role is copied into the request as given, so it must be a role name
''' that the chosen service accepts.
''' </summary>
Public Class ChatMessage
    Public Property Role As String
    Public Property Content As String

    Public Sub New()
    End Sub

    Public Sub New(role As String, content As String)
        Me.Role = role
        Me.Content = content
    End Sub
End Class
