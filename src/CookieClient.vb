''' <summary>
''' Extends WebClient so every request it builds carries one shared cookie container, letting a
''' login on one call authenticate later calls on the same instance. DownloadFileAsync downloads
''' into a temporary file and records the start time. The DownloadProgressChanged handler then turns
''' bytes received and elapsed time into KilosPerSec and into the seconds left shown by ETA. Both
''' GetWebResponse overrides read the request stored by GetWebRequest, so they depend on it having
''' run for the same call.
''' </summary>
Public Class CookieClient
    Inherits System.Net.WebClient

    Private myContainer As System.Net.CookieContainer
    Private myRequest As System.Net.HttpWebRequest

    'Magical variables
    Private dlStart As TimeSpan
    Private kbs As Integer
    Private tempFile As String
    Private row As DataGridViewRow
    Private secondsleft As Double
    Private resumestart As Long

    Public Property TempFilename() As String
        Get
            Return tempFile
        End Get
        Set(value As String)
            tempFile = value
        End Set
    End Property

    Public Property DataRow As DataGridViewRow
        Get
            Return row
        End Get
        Set(value As DataGridViewRow)
            row = value
        End Set
    End Property

    Public ReadOnly Property KilosPerSec As Integer
        Get
            Return kbs
        End Get
    End Property

    Public ReadOnly Property ETA As String
        Get
            Dim myTime As DateTime = DateTime.MinValue
            myTime = myTime.AddSeconds(secondsleft)
            Return myTime.ToString("HH:mm:ss")
        End Get
    End Property


    ''' <summary>
    ''' Created on first read, so GetWebRequest never attaches Nothing.
    ''' </summary>
    Public Property Cookies() As System.Net.CookieContainer
        Get
            If IsNothing(myContainer) Then
                myContainer = New System.Net.CookieContainer
            End If
            Return myContainer
        End Get
        Set(ByVal value As System.Net.CookieContainer)
            myContainer = value
        End Set
    End Property

    Overloads Sub DownloadFileAsync(ByVal URL As String)
        tempFile = IO.Path.GetTempFileName
        If IO.File.Exists(tempFile) Then
            Dim myFileInfo As New IO.FileInfo(tempFile)
            resumestart = myFileInfo.Length
        Else
            IO.File.Create(tempFile).Close()
            resumestart = 0
        End If
        MyBase.DownloadFileAsync(New Uri(URL), tempFile)
        dlStart = Now.TimeOfDay
    End Sub


    Protected Overrides Function GetWebRequest(ByVal address As System.Uri) As System.Net.WebRequest
        myRequest = MyBase.GetWebRequest(address)
        myRequest.CookieContainer = Cookies
        Return myRequest
    End Function

    ''' <summary>
    ''' Ignores the passed request and uses the one stored by GetWebRequest.
    ''' </summary>
    Protected Overrides Function GetWebResponse(ByVal request As System.Net.WebRequest) As System.Net.WebResponse
        Return myRequest.GetResponse
    End Function

    Protected Overrides Function GetWebResponse(ByVal request As System.Net.WebRequest, ByVal result As System.IAsyncResult) As System.Net.WebResponse
        Return myRequest.EndGetResponse(result)
    End Function
    Private Sub CookieClient_DownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles Me.DownloadProgressChanged
        Dim elapsed As Double = Now.TimeOfDay.TotalSeconds - dlStart.TotalSeconds
        ' Times of day turn negative across midnight, and adding one day corrects that: 23:59:50
        ' to 00:00:10 gives -86380 + 86400 = 20 s.
        If elapsed < 0 Then elapsed += TimeSpan.FromDays(1).TotalSeconds
        ' For example, 2,048,000 bytes in 20 s gives 100 KB/s.
        If elapsed > 0 Then kbs = CInt(Math.Min(e.BytesReceived / 1024 / elapsed, Integer.MaxValue))
        ' With 1,024,000 bytes left at 100 KB/s this is 10 s, which ETA shows as 00:00:10; at 0
        ' KB/s the previous estimate stays.
        If kbs > 0 Then secondsleft = ((e.TotalBytesToReceive - e.BytesReceived) / 1024) / kbs
    End Sub

End Class
