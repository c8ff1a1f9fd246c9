Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Net.Sockets

' Starts the AI service stand-in (stubs/ai-service/ai_stub.py) on a free port of 127.0.0.1.
Public Class AIStubServer
    Implements IDisposable

    ''' <summary>
    ''' Passed to the script on its command line and used by Client by default; the tests that pass
    ''' "wrong" instead expect the 401 failures asserted below.
    ''' </summary>
    Public Const Key As String = "test-key"
    Public ReadOnly BaseUrl As String
    Private ReadOnly _process As Process

    Public Sub New()
        ' Binding port 0 lets the system pick a free loopback port; the listener is stopped at
        ' once so the script can bind that port itself.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Dim dir = AppDomain.CurrentDomain.BaseDirectory
        ' Climbs one folder per pass from the test output folder until one holds
        ' stubs/ai-service/ai_stub.py. TrimEnd drops the trailing separator that BaseDirectory
        ' carries, so "/repo/tests/bin/" becomes "/repo/tests/bin", and GetDirectoryName then
        ' gives "/repo/tests" rather than the same folder again.
        Do Until File.Exists(Path.Combine(dir, "stubs", "ai-service", "ai_stub.py"))
            dir = Path.GetDirectoryName(dir.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        ' The script path is quoted so a folder with spaces stays one argument; the port and the
        ' key follow it.
        Dim info As New ProcessStartInfo("python3", $"""{Path.Combine(dir, "stubs", "ai-service", "ai_stub.py")}"" {port} {Key}") With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        _process = Process.Start(info)
        ' Reads and discards the script's first output line, so the constructor returns, and
        ' requests are sent, only after the script has printed it.
        _process.StandardOutput.ReadLine()
        BaseUrl = $"http://127.0.0.1:{port}"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit disposes the fixture once, after the last test of the class, so the one process
        ' serves every test.
        _process.Kill()
    End Sub
End Class

''' <summary>
''' With IClassFixture, xUnit builds one AIStubServer for the class and passes that same instance to
''' each test's constructor, so all tests share one process and one port.
''' </summary>
Public Class AIClientTests
    Implements IClassFixture(Of AIStubServer)

    Private ReadOnly _server As AIStubServer

    Public Sub New(server As AIStubServer)
        _server = server
    End Sub

    Private Function Client(provider As AIClient.AIProvider, Optional key As String = AIStubServer.Key) As AIClient
        ' Both URLs point at the server, so requests for either provider reach it. The model is
        ' the provider's first listed one, which shows up as model= in the replies below.
        Return New AIClient(provider, key, AIClient.GetModels(provider)(0)) With {
            .ClaudeApiUrl = _server.BaseUrl & "/v1/messages",
            .OpenAIApiUrl = _server.BaseUrl & "/v1/chat/completions"}
    End Function

    <Fact>
    Public Sub GetModelsListsEachProvidersModels()
        Assert.Contains("claude-sonnet-4-20250514", AIClient.GetModels(AIClient.AIProvider.Claude))
        Assert.Equal({"gpt-4o", "gpt-4o-mini", "gpt-4-turbo", "o3-mini"}, AIClient.GetModels(AIClient.AIProvider.ChatGPT))
        ' An enum value outside the defined providers gives an empty list rather than an
        ' exception.
        Assert.Empty(AIClient.GetModels(CType(99, AIClient.AIProvider)))
    End Sub

    <Fact>
    Public Async Function ClaudeSendsSystemAtTopAndDropsSystemHistory() As Task
        Dim ai = Client(AIClient.AIProvider.Claude)
        ai.SystemPrompt = "Be brief."
        Dim history As New List(Of ChatMessage) From {
            New ChatMessage("system", "ignored"), New ChatMessage("user", "a"), New ChatMessage("assistant", "b")}
        Dim reply = Await ai.ChatAsync("cut a circle", history)
        ' The reply echoes the request. messages=3 with roles user,assistant,user shows the
        ' history's "system" entry dropped and the new message appended, while SystemPrompt
        ' travels in its own system field. 0.7 and 4096 are what the client sends when the test
        ' sets neither.
        Assert.Equal("model=claude-sonnet-4-20250514; messages=3; roles=user,assistant,user; system=Be brief.; " &
                     "temperature=0.7; max_tokens=4096; echo: cut a circle", reply)
        ' The caller's list keeps its three entries: ChatAsync neither appends the new message to
        ' it nor removes the dropped one.
        Assert.Equal(3, history.Count)
    End Function

    <Theory>
    <InlineData(AIClient.AIProvider.Claude)>
    <InlineData(AIClient.AIProvider.ChatGPT)>
    Public Async Function TemperatureIsSentOnlyWithinZeroToOne(provider As AIClient.AIProvider) As Task
        ' Runs once per provider. 1 is sent as given; 1.5 and -0.1 lie outside the range and are
        ' left out of the request, which the server echoes as "none".
        Dim ai = Client(provider)
        ai.Temperature = 1
        Assert.Contains("temperature=1;", Await ai.ChatAsync("x"))
        ai.Temperature = 1.5
        Assert.Contains("temperature=none;", Await ai.ChatAsync("x"))
        ai.Temperature = -0.1
        Assert.Contains("temperature=none;", Await ai.ChatAsync("x"))
    End Function

    <Fact>
    Public Async Function OpenAISendsSystemFirstAndPassesHistoryThrough() As Task
        Dim ai = Client(AIClient.AIProvider.ChatGPT)
        ai.SystemPrompt = "Be brief."
        Dim history As New List(Of ChatMessage) From {New ChatMessage("system", "kept"), New ChatMessage("user", "a")}
        Dim reply = Await ai.ChatAsync("engrave", history)
        ' messages=4 in the order system,system,user,user: SystemPrompt goes first, then the
        ' history's system entry is kept as it stands, then the history's user message and the new
        ' one.
        Assert.Equal("model=gpt-4o; messages=4; roles=system,system,user,user; system=Be brief.; " &
                     "temperature=0.7; max_tokens=4096; echo: engrave", reply)
    End Function

    <Fact>
    Public Async Function TestConnectionIsTrueOnReplyAndFalseOnAnyFailure() As Task
        Assert.True(Await Client(AIClient.AIProvider.Claude).TestConnectionAsync())
        Assert.True(Await Client(AIClient.AIProvider.ChatGPT).TestConnectionAsync())
        ' A wrong key and a refused connection (nothing listens on loopback port 1) both give
        ' False rather than an exception.
        Assert.False(Await Client(AIClient.AIProvider.ChatGPT, "wrong").TestConnectionAsync())
        Dim unreachable = Client(AIClient.AIProvider.Claude)
        unreachable.ClaudeApiUrl = "http://127.0.0.1:1/v1/messages"
        Assert.False(Await unreachable.TestConnectionAsync())
    End Function

    <Fact>
    Public Async Function MissingKeyOrModelThrowsBeforeAnyRequest() As Task
        Dim ai = Client(AIClient.AIProvider.Claude, "")
        ' The URL cannot be reached, so only a check made before any request can produce the
        ' exceptions asserted here.
        ai.ClaudeApiUrl = "http://127.0.0.1:1/v1/messages"
        Dim ex = Await Assert.ThrowsAsync(Of InvalidOperationException)(Function() ai.ChatAsync("x"))
        Assert.Equal("API key is not set.", ex.Message)
        ai.ApiKey = "k"
        ' A model of only whitespace counts as unset. The key is checked first: with both unset,
        ' the key message comes back.
        ai.Model = " "
        ex = Await Assert.ThrowsAsync(Of InvalidOperationException)(Function() ai.ChatAsync("x"))
        Assert.Equal("Model is not set.", ex.Message)
    End Function

    <Fact>
    Public Async Function WrongKeyThrowsWithStatusAndBody() As Task
        Dim ex = Await Assert.ThrowsAsync(Of HttpRequestException)(
            Function() Client(AIClient.AIProvider.Claude, "wrong").ChatAsync("x"))
        ' The message has the form "<provider> API error (<status>): " followed by the response
        ' body, which here contains the error type the server returned.
        Assert.StartsWith("Claude API error (401): ", ex.Message)
        Assert.Contains("authentication_error", ex.Message)
        ex = Await Assert.ThrowsAsync(Of HttpRequestException)(
            Function() Client(AIClient.AIProvider.ChatGPT, "wrong").ChatAsync("x"))
        Assert.StartsWith("OpenAI API error (401): ", ex.Message)
        Assert.Contains("invalid_api_key", ex.Message)
    End Function
End Class
