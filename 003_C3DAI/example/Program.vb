' Sends one message through AIClient and prints the reply or the error.
' Usage: C3DAIExample.exe Claude|ChatGPT ENDPOINT_URL API_KEY "message"
Module Program
    Function Main(args As String()) As Integer
        If args.Length < 4 Then
            Console.WriteLine("Usage: C3DAIExample Claude|ChatGPT ENDPOINT_URL API_KEY ""message""")
            Return 2
        End If
        Dim provider = CType([Enum].Parse(GetType(AIClient.AIProvider), args(0)), AIClient.AIProvider)
        Dim client As New AIClient(provider, args(2), AIClient.GetModels(provider)(0))
        client.ClaudeApiUrl = args(1)
        client.OpenAIApiUrl = args(1)
        client.SystemPrompt = "You are a CNC assistant."
        Try
            Console.WriteLine(client.ChatAsync(args(3)).GetAwaiter().GetResult())
            Return 0
        Catch ex As Exception
            Console.WriteLine("Error: " & ex.Message)
            Return 1
        End Try
    End Function
End Module
