''' <summary>
''' Reads a source file path, destination address, user name and password from command-line
''' arguments 1 to 4 the first time the form is shown. It displays them in labels, uploads the file
''' with those credentials and ends the program, or shows a message if arguments are missing.
''' </summary>
Public Class frmFileUpdate
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        End
    End Sub
    ''' <summary>
    ''' Set on the first Shown event so the upload runs only once.
    ''' </summary>
    Dim Yata As Boolean = False
    Private Sub frmFileUpdate_Activated(sender As Object, e As EventArgs) Handles Me.Activated

    End Sub

    Private Sub frmFileUpdate_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
    Private Sub UpdateFile()
        Try
            Dim _btmp, _user, _password, _destino As String
            ' Index 0 is the executable path, so more than four entries means all four parameters
            ' exist.
            If (Environment.GetCommandLineArgs.Count > 4) Then
                _btmp = Environment.GetCommandLineArgs(1).Replace("""", "")
                _destino = Environment.GetCommandLineArgs(2).Replace("""", "")
                _user = Environment.GetCommandLineArgs(3).Replace("""", "")
                _password = Environment.GetCommandLineArgs(4).Replace("""", "")
                lblOrigen.Text = _btmp
                lblDestino.Text = _destino
                lblUser.Text = _user
                lblClave.Text = _password
                ' True shows the progress dialog and 500 is the connection timeout in
                ' milliseconds.
                My.Computer.Network.UploadFile(_btmp, _destino, _user, _password, True, 500)
                End
            Else
                MsgBox("Faltan parámetros:", MsgBoxStyle.Information)
            End If
        Catch ex As Exception
            ' Upload failures are reported here, and the form stays open.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    Private Sub frmFileUpdate_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
    End Sub

    Private Sub frmFileUpdate_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If (Yata = False) Then
            Yata = True
            UpdateFile()
        End If

    End Sub
End Class
