' Handles application startup and shutdown. Startup deletes a leftover old folder and may hand off
' to a relaunched copy after an update, and shutdown disposes the DirectX device.
Imports Microsoft.VisualBasic.ApplicationServices

Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_Shutdown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shutdown
            DirectX.xDevice.Dispose()
        End Sub

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As StartupEventArgs) Handles Me.Startup
            If IO.Directory.Exists(My.Application.Info.DirectoryPath & "\old\") Then IO.Directory.Delete(My.Application.Info.DirectoryPath & "\old\", True)
            ' The update check runs only on a launch with no arguments. The relaunch passes
            ' "updated", so it skips the check and cannot loop.
            If e.CommandLine.Count = 0 Then
                If Update.CheckUpdates() Then
                    Try
                        Process.Start(My.Application.Info.AssemblyName & ".exe", "updated")
                        ' Cancelling ends this instance, leaving only the relaunched copy; if the
                        ' launch throws, this instance carries on.
                        e.Cancel = True
                    Catch ex As Exception
                        e.Cancel = False
                    End Try
                Else
                    e.Cancel = False
                End If
            End If
        End Sub

        Private Sub MyApplication_StartupNextInstance(ByVal sender As Object, ByVal e As StartupNextInstanceEventArgs) Handles Me.StartupNextInstance
        End Sub

    End Class

End Namespace
