' Stand-in for My.Computer.Network.UploadFile with its progress UI. Mono's Visual Basic run-time
' throws NullReferenceException while it builds the progress dialog of that member, so with showUI
' this one uploads through System.Net.WebClient behind a dialog of its own; without showUI the
' run-time's own member does the work.
Namespace My

    Partial Friend Class MyComputer
        Private ReadOnly m_Network As New MyNetwork

        Public Shadows ReadOnly Property Network() As MyNetwork
            Get
                Return m_Network
            End Get
        End Property
    End Class

    Friend Class MyNetwork
        Inherits Global.Microsoft.VisualBasic.Devices.Network

        Public Overloads Sub UploadFile(ByVal sourceFileName As String, ByVal address As String, ByVal userName As String, ByVal password As String, ByVal showUI As Boolean, ByVal connectionTimeout As Integer)
            If Not showUI Then
                MyBase.UploadFile(sourceFileName, address, userName, password, False, connectionTimeout)
                Return
            End If

            Dim length As Long = New IO.FileInfo(sourceFileName).Length
            ' With showUI, this path does not reject a connectionTimeout of zero or less, unlike
            ' the Visual Basic run-time's UploadFile, which throws ArgumentException for such a
            ' value.
            Dim client As New TimedWebClient With {.Timeout = connectionTimeout, .Credentials = New Net.NetworkCredential(userName, password)}
            Dim dialog As New Form With {.Text = "Uploading", .ClientSize = New Size(400, 96), .FormBorderStyle = FormBorderStyle.FixedDialog, .ControlBox = False, .StartPosition = FormStartPosition.CenterScreen}
            Dim bar As New ProgressBar With {.Location = New Point(12, 34), .Size = New Size(376, 20)}
            Dim cancel As New Button With {.Text = "Cancel", .Location = New Point(313, 62), .Size = New Size(75, 23)}
            dialog.Controls.AddRange({New Label With {.Text = "Uploading to " & address, .Location = New Point(12, 9), .Size = New Size(376, 18)}, bar, cancel})

            Dim result As ComponentModel.AsyncCompletedEventArgs = Nothing
            AddHandler client.UploadProgressChanged, Sub(sender, e) bar.Value = CInt(e.BytesSent * 100 \ Math.Max(1, length))
            AddHandler client.UploadFileCompleted, Sub(sender, e)
                                                      result = e
                                                      dialog.Close()
                                                  End Sub
            AddHandler cancel.Click, Sub(sender, e) client.CancelAsync()
            client.UploadFileAsync(New Uri(address), sourceFileName)
            dialog.ShowDialog()
            dialog.Dispose()
            client.Dispose()

            If result.Cancelled Then Throw New OperationCanceledException()
            If result.Error IsNot Nothing Then Throw result.Error
        End Sub

        ' WebClient with a timeout for each of its requests.
        Private Class TimedWebClient
            Inherits Net.WebClient

            Public Timeout As Integer

            Protected Overrides Function GetWebRequest(ByVal address As Uri) As Net.WebRequest
                Dim request As Net.WebRequest = MyBase.GetWebRequest(address)
                request.Timeout = Timeout
                Return request
            End Function
        End Class
    End Class

End Namespace
