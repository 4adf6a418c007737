Imports Xunit

''' <summary>
''' The licence window's jobs rest on module run asking the licence server; here it asks the
''' stand-in server, which answers and always refuses.
''' </summary>
Public Class LicenceTests
    Implements IDisposable

    Private ReadOnly server As New LicenseServer

    Public Sub New()
        server.Start(System.Configuration.ConfigurationManager.AppSettings("LicenseServer"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Stop()
    End Sub

    <Fact>
    Public Sub A_server_that_answers_is_online()
        Assert.True(WellPlotter.run.CheckServer())
    End Sub

    <Fact>
    Public Sub A_server_that_does_not_answer_is_offline()
        server.Stop()
        Assert.False(WellPlotter.run.CheckServer())
    End Sub

    <Fact>
    Public Sub A_refused_registration_leaves_the_licence_unregistered()
        WellPlotter.run.RegisterLicense("user@example.com", "ABCD-1234")
        Assert.False(WellPlotter.run.isRegistered)
    End Sub

    <Fact>
    Public Sub Registering_while_the_server_is_down_fails_with_an_error()
        server.Stop()
        Assert.ThrowsAny(Of System.Net.WebException)(Sub() WellPlotter.run.RegisterLicense("user@example.com", "ABCD-1234"))
        Assert.False(WellPlotter.run.isRegistered)
    End Sub

End Class
