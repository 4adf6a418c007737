''' <summary>
''' The program's licence client. It asks the licence server, whose address is the setting
''' LicenseServer in App.config, and keeps what the server answered in isRegistered.
''' </summary>
Public Module run

    ''' <summary>True only after the licence server has accepted a registration.</summary>
    Public isRegistered As Boolean

    Private ReadOnly Property ServerAddress As String
        Get
            Return System.Configuration.ConfigurationManager.AppSettings("LicenseServer")
        End Get
    End Property

    ''' <summary>True when the licence server answers.</summary>
    Public Function CheckServer() As Boolean
        Try
            Using client As New System.Net.WebClient
                client.DownloadString(ServerAddress & "status")
            End Using
            Return True
        Catch ex As System.Net.WebException
            Return False
        End Try
    End Function

    Public Sub RegisterLicense(email As String, code As String)
        isRegistered = (Ask("register", email, code) = "registered")
    End Sub

    Public Sub DetachLicense(email As String, code As String)
        If Ask("detach", email, code) = "detached" Then isRegistered = False
    End Sub

    ''' <summary>Sends the email and code to the server's action and returns its answer.</summary>
    Private Function Ask(action As String, email As String, code As String) As String
        Using client As New System.Net.WebClient
            Dim form As New System.Collections.Specialized.NameValueCollection From {{"email", email}, {"code", code}}
            Return System.Text.Encoding.UTF8.GetString(client.UploadValues(ServerAddress & action, form)).Trim
        End Using
    End Function

End Module
