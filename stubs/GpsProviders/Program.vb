' Starts the stand-in for the GPS providers' servers on the fleet file named on the command line.
Imports System.Threading

Module Program
    Sub Main(ByVal args As String())
        Dim server As New GpsProviderServer(args(0))
        server.Start()
        Console.WriteLine("GPS providers' stand-in listening on " & GpsProviderServer.DefaultPrefix)
        Thread.Sleep(Timeout.Infinite)
    End Sub
End Module
