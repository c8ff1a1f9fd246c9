' Stand-in for the outside codeconcepts http_downloader component, which cannot be had here.
' Download() fetches each queued URL over HTTP into the program's folder (or the named sub-folder)
' before it returns, raising BytesReceived and moving the ProgressBar; a failure raises
' DownloadFailed and makes it return False; Cancel stops it.
Public Class http_downloaderItem
    Public Property DownloadURL As String
    Public Property DownloadFolder As String
End Class

Public Class http_downloaderItems
    Inherits List(Of http_downloaderItem)

    Public Overloads Sub Add(ByVal url As String, Optional ByVal folder As String = "")
        MyBase.Add(New http_downloaderItem With {.DownloadURL = url, .DownloadFolder = folder})
    End Sub
End Class

Public Class http_downloader
    Public Event DownloadFailed(ByVal DownloadURLItem As http_downloaderItem, ByVal DownloadError As String)
    Public Event BytesReceived(ByVal DownloadURLItem As http_downloaderItem, ByVal Bytes As Integer, ByVal TotalBytes As Integer)

    Public ReadOnly Property DownloadURLitems As New http_downloaderItems
    Public Property ProgressBar As ProgressBar
    Private Cancelled As Boolean

    'Fetch every queued item; False if one failed or the download was cancelled
    Public Function Download() As Boolean
        Cancelled = False
        Dim ok = True
        For Each item In DownloadURLitems.ToArray()
            If Cancelled Then Return False
            If Not DownloadItem(item) Then ok = False
        Next
        Return ok AndAlso Not Cancelled
    End Function

    Public Sub Cancel()
        Cancelled = True
    End Sub

    'Fetch one item on a worker thread while the form keeps handling its events
    Private Function DownloadItem(ByVal item As http_downloaderItem) As Boolean
        Dim request As WebRequest = Nothing
        Dim buffer As New MemoryStream
        Dim received, total As Integer
        Dim failure As String = Nothing
        Dim done = False
        Dim worker As New Thread(Sub()
                                     Try
                                         request = WebRequest.Create(item.DownloadURL)
                                         Using response = request.GetResponse(), stream = response.GetResponseStream()
                                             total = CInt(response.ContentLength)
                                             Dim chunk(8191) As Byte
                                             Dim n = stream.Read(chunk, 0, chunk.Length)
                                             While n > 0 AndAlso Not Cancelled
                                                 buffer.Write(chunk, 0, n)
                                                 received += n
                                                 n = stream.Read(chunk, 0, chunk.Length)
                                             End While
                                         End Using
                                     Catch ex As Exception
                                         failure = ex.Message
                                     End Try
                                     done = True
                                 End Sub)
        worker.IsBackground = True
        worker.Start()

        Dim shown = -1
        Do
            Dim finished = done
            If received <> shown Then
                shown = received
                RaiseEvent BytesReceived(item, shown, total)
                If ProgressBar IsNot Nothing AndAlso total > 0 Then ProgressBar.Value = Math.Min(100, CInt(100L * shown / total))
            End If
            If finished Then Exit Do
            If Cancelled Then
                If request IsNot Nothing Then request.Abort()
                Return False
            End If
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
        If Cancelled Then Return False

        If failure Is Nothing Then
            Try
                Dim folder = Application.StartupPath
                If item.DownloadFolder <> "" Then folder = Path.Combine(folder, item.DownloadFolder)
                Directory.CreateDirectory(folder)
                File.WriteAllBytes(Path.Combine(folder, Path.GetFileName(New Uri(item.DownloadURL).LocalPath)), buffer.ToArray())
                Return True
            Catch ex As Exception
                failure = ex.Message
            End Try
        End If
        RaiseEvent DownloadFailed(item, failure)
        Return False
    End Function
End Class
