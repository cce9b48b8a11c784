Imports System.IO
Imports System.Windows.Forms

Module Update
    Public Function CheckUpdates() As Boolean
        If My.Computer.Network.IsAvailable = False Then
            Return False
        End If

        Try
            If My.Computer.Network.Ping("www.updates.example") = False Then
                Return False
            End If
        Catch ex As System.Net.NetworkInformation.PingException
            Return False
        Catch ex As System.Net.Sockets.SocketException
            Return False
        End Try

        Dim loc As String = "https://www.updates.example/downloads/arsenic/updates/"
        Dim cversion As New Version(Application.ProductVersion)
        Using wClient As New Net.WebClient

            Dim infile As StreamReader

            Try
                infile = New StreamReader(wClient.OpenRead(loc + "update.txt"))
            Catch ex As Net.WebException
                Return False
            End Try

            Dim sversionText As String = infile.ReadLine()
            Dim sversion As Version = New Version(sversionText)

            If sversion > cversion Then
                Dim numItems As Integer = Convert.ToInt32(infile.ReadLine())
                Dim files(0 To numItems - 1) As String
                For a = 0 To numItems - 1
                    files(a) = infile.ReadLine
                    If Path.IsPathRooted(files(a)) OrElse Not Path.GetFullPath(Application.StartupPath + "\" + files(a)).StartsWith(Path.GetFullPath(Application.StartupPath + "\"), StringComparison.OrdinalIgnoreCase) Then
                        infile.Close()
                        Return False
                    End If
                Next

                Dim up As New frmUpdate
                up.Label2.Text = "Version: " + sversionText
                up.TextBox1.Text = infile.ReadToEnd
                infile.Close()
                up.Button1.Focus()
                Dim result As DialogResult = up.ShowDialog()
                up.Dispose()
                Select Case result
                    Case DialogResult.OK
                        If Not Directory.Exists(Application.StartupPath + "\old\") Then Directory.CreateDirectory(Application.StartupPath + "\old\")

                        Dim up2 As New frmProgress
                        up2.Text = "Updating..."
                        up2.ProgressIcon = My.Resources.Arsenic48
                        up2.Maximum = numItems
                        up2.Show()
                        Dim moved(0 To numItems - 1) As Boolean
                        For a = 0 To numItems - 1
                            up2.Status = "Updating " + files(a)
                            Application.DoEvents()
                            up2.Progress += 1

                            If File.Exists(Application.StartupPath + "\" + files(a)) Then
                                If File.Exists(Application.StartupPath + "\old\" + files(a)) Then File.Delete(Application.StartupPath + "\old\" + files(a))
                                File.Move(Application.StartupPath + "\" + files(a), Application.StartupPath + "\old\" + files(a))
                                moved(a) = True
                            End If

                            Try
                                wClient.DownloadFile(loc + files(a), Application.StartupPath + "\" + files(a))
                            Catch ex As Net.WebException
                                For b = a To 0 Step -1
                                    If File.Exists(Application.StartupPath + "\" + files(b)) Then File.Delete(Application.StartupPath + "\" + files(b))
                                    If moved(b) Then File.Move(Application.StartupPath + "\old\" + files(b), Application.StartupPath + "\" + files(b))
                                Next
                                up2.Close()
                                up2.Dispose()
                                Return False
                            End Try
                        Next
                        up2.Close()
                        up2.Dispose()
                        Return True
                    Case Else
                End Select
            Else
                infile.Close()
                Return False
            End If
        End Using
    End Function


End Module
