' Stand-in for the SMTP relay that email2008 sends through (outside code, not part of the program).
' It listens on 127.0.0.1 port 25, accepts every message, saves each one whole as an .eml file in
' the folder named on its command line and prints one line for it. The SMTP work is the SmtpServer
' package's.
Imports System.Buffers
Imports System.IO
Imports System.Net
Imports System.Threading
Imports SmtpServer
Imports SmtpServer.Mail
Imports SmtpServer.Protocol
Imports SmtpServer.Storage

Module Program
    Sub Main(args As String())
        Dim folder = Directory.CreateDirectory(args(0)).FullName
        Dim options = New SmtpServerOptionsBuilder().ServerName("localhost").Endpoint(Sub(e) e.Endpoint(New IPEndPoint(IPAddress.Loopback, 25))).Build()
        Dim services As New SmtpServer.ComponentModel.ServiceProvider()
        services.Add(New FolderStore(folder))
        Dim listeners As New SmtpServer.Net.EndpointListenerFactory()
        AddHandler listeners.EndpointStarted, Sub(sender, e) Console.WriteLine($"Listening on {e.LocalEndPoint}, saving to {folder}")
        services.Add(listeners)
        Call New SmtpServer.SmtpServer(options, services).StartAsync(CancellationToken.None).Wait()
    End Sub
End Module

Class FolderStore
    Implements IMessageStore

    Private ReadOnly folder As String

    Sub New(folder As String)
        Me.folder = folder
    End Sub

    Public Function SaveAsync(context As ISessionContext, transaction As IMessageTransaction, buffer As ReadOnlySequence(Of Byte), cancellationToken As CancellationToken) As Task(Of SmtpResponse) Implements IMessageStore.SaveAsync
        Dim name = Path.Combine(folder, Guid.NewGuid().ToString("N") & ".eml")
        Using stream = File.Create(name)
            For Each segment In buffer
                stream.Write(segment.ToArray(), 0, segment.Length)
            Next
        End Using
        Console.WriteLine($"{name}: from {transaction.From.AsAddress()} to {String.Join(", ", transaction.To.Select(Function(m) m.AsAddress()))}")
        Return Task.FromResult(SmtpResponse.Ok)
    End Function
End Class
